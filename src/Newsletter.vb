' Defines the newsletter record that DAL2 maps to a table and that NewsLetterController reads and
' writes. All properties but isCYTEREL pass values straight through to private fields, while
' isCYTEREL converts between a Boolean and the Integer field it is stored in. With no ColumnName
' attributes, DAL2 names each column after its property rather than its field, so renaming a
' property changes the column it reads and writes.
Imports System
Imports DotNetNuke.ComponentModel.DataAnnotations
Imports DotNetNuke
Imports DotNetNuke.Data
Imports System.Web.Caching

''' <summary>
''' Mapped to table CYTEREL_Newsletter with an identity key, cached for 20 minutes under
''' CYTEREL_Newsletter and scoped by PortalID. One row carries a main title, description, date and
''' content, plus four further sections, A to D, each with its own content, date and title.
''' </summary>
<TableName("CYTEREL_Newsletter")> _
<PrimaryKey("newsLetterID", AutoIncrement:=True)> _
<Cacheable("CYTEREL_Newsletter", CacheItemPriority.Normal, 20)> _
<Scope("PortalID")> _
Public Class Newsletter
    ''' <summary>
    ''' The database assigns this identity key on insert. It is 0 on a new instance until Insert
    ''' fills it.
    ''' </summary>
    Private _newsLetterID As Integer
    ''' <summary>
    ''' This is the scope column named in the class attributes, and the controller's portal lookups
    ''' filter on it in SQL.
    ''' </summary>
    Private _PortalID As Integer
    Private _ModuleID As Integer
    ''' <summary>
    ''' Held as an Integer although exposed as Boolean. The isCYTEREL property converts both ways.
    ''' </summary>
    Private _IsCYTEREL As Integer
    Private _newsLetterTitle As String
    Private _newsLetterDescription As String
    ''' <summary>
    ''' Date fields are value types, so each holds Date.MinValue until set and is never Nothing.
    ''' </summary>
    Private _newsLetterDate As Date
    Private _newsLetterContent As String
    ''' <summary>
    ''' Section fields run in parallel groups of content, date and title for each letter, so adding
    ''' a section means a new trio of fields, properties and matching columns.
    ''' </summary>
    Private _newsLetterAContent As String
    Private _newsLetterADate As Date
    Private _newsLetterATitle As String
    Private _newsLetterBContent As String
    Private _newsLetterBDate As Date
    Private _newsLetterBTitle As String
    Private _newsLetterCContent As String
    Private _newsLetterCDate As Date
    Private _newsLetterCTitle As String
    Private _newsLetterDContent As String
    Private _newsLetterDDate As Date
    Private _newsLetterDTitle As String
    ''' <summary>
    ''' The last-update stamp is a date plus an Integer user ID, which is 0 until set.
    ''' </summary>
    Private _newsUpdatedDate As Date
    Private _newsUpdatedBy As Integer

    Public Property newsLetterID As Integer
        Get
            Return Me._newsLetterID
        End Get
        Set(value As Integer)
            Me._newsLetterID = value
        End Set
    End Property
    Public Property PortalID As Integer
        Get
            Return Me._PortalID
        End Get
        Set(value As Integer)
            Me._PortalID = value
        End Set
    End Property
    ''' <summary>
    ''' ModuleID is stored with each row, but no NewsLetterController method filters on it.
    ''' </summary>
    Public Property ModuleID As Integer
        Get
            Return Me._ModuleID
        End Get
        Set(value As Integer)
            Me._ModuleID = value
        End Set
    End Property
    ''' <summary>
    ''' Within the object, any nonzero backing value reads as True. True is held as -1, the
    ''' numeric value of True in Visual Basic, and False as 0. For example, setting isCYTEREL = True
    ''' leaves _IsCYTEREL at -1, not 1. DAL2 reads and writes the Boolean property, not the field.
    ''' </summary>
    Public Property isCYTEREL As Boolean
        Get
            Return Me._IsCYTEREL <> 0
        End Get
        Set(value As Boolean)
            Me._IsCYTEREL = If(value, -1, 0)
        End Set
    End Property
    ''' <summary>
    ''' String properties return Nothing until set, since no field is initialised.
    ''' </summary>
    Public Property newsletterTitle As String
        Get
            Return Me._newsLetterTitle
        End Get
        Set(value As String)
            Me._newsLetterTitle = value
        End Set
    End Property
    Public Property newsletterDescription As String
        Get
            Return Me._newsLetterDescription
        End Get
        Set(value As String)
            Me._newsLetterDescription = value
        End Set
    End Property
    ''' <summary>
    ''' The controller's date lookup does not compare this property directly. It passes the date to
    ''' a stored procedure instead.
    ''' </summary>
    Public Property newsletterDate As Date
        Get
            Return Me._newsLetterDate
        End Get
        Set(value As Date)
            Me._newsLetterDate = value
        End Set
    End Property


    Public Property newsletterContent As String
        Get
            Return Me._newsLetterContent
        End Get
        Set(value As String)
            Me._newsLetterContent = value
        End Set
    End Property
    ''' <summary>
    ''' Property names mix newsletter and newsLetter casing, and the A title is newsletterAtitle
    ''' while B to D use newsLetterXtitle. DAL2 maps by property name, so callers and columns must
    ''' use these spellings as they stand.
    ''' </summary>
    Public Property newsletterAContent As String
        Get
            Return Me._newsLetterAContent
        End Get
        Set(value As String)
            Me._newsLetterAContent = value
        End Set
    End Property
    Public Property newsLetterADate As Date
        Get
            Return Me._newsLetterADate
        End Get
        Set(value As Date)
            Me._newsLetterADate = value
        End Set
    End Property
    Public Property newsletterAtitle As String
        Get
            Return Me._newsLetterATitle
        End Get
        Set(value As String)
            Me._newsLetterATitle = value
        End Set
    End Property
    Public Property newsLetterBContent As String
        Get
            Return Me._newsLetterBContent
        End Get
        Set(value As String)
            Me._newsLetterBContent = value
        End Set
    End Property
    Public Property newsLetterBDate As Date
        Get
            Return Me._newsLetterBDate
        End Get
        Set(value As Date)
            Me._newsLetterBDate = value
        End Set
    End Property
    Public Property newsLetterBtitle As String
        Get
            Return Me._newsLetterBTitle
        End Get
        Set(value As String)
            Me._newsLetterBTitle = value
        End Set
    End Property
    Public Property newsLetterCContent As String
        Get
            Return Me._newsLetterCContent
        End Get
        Set(value As String)
            Me._newsLetterCContent = value
        End Set
    End Property
    Public Property newsLetterCDate As Date
        Get
            Return Me._newsLetterCDate
        End Get
        Set(value As Date)
            Me._newsLetterCDate = value
        End Set
    End Property
    Public Property newsLetterCtitle As String
        Get
            Return Me._newsLetterCTitle
        End Get
        Set(value As String)
            Me._newsLetterCTitle = value
        End Set
    End Property
    Public Property newsLetterDContent As String
        Get
            Return Me._newsLetterDContent
        End Get
        Set(value As String)
            Me._newsLetterDContent = value
        End Set
    End Property
    Public Property newsLetterDDate As Date
        Get
            Return Me._newsLetterDDate
        End Get
        Set(value As Date)
            Me._newsLetterDDate = value
        End Set
    End Property
    Public Property newsLetterDtitle As String
        Get
            Return Me._newsLetterDTitle
        End Get
        Set(value As String)
            Me._newsLetterDTitle = value
        End Set
    End Property
    ''' <summary>
    ''' NewsLetterController passes objects through unchanged, so this stamp holds whatever the
    ''' caller set before Create or Update.
    ''' </summary>
    Public Property newsUpdatedDate As Date
        Get
            Return Me._newsUpdatedDate
        End Get
        Set(value As Date)
            Me._newsUpdatedDate = value
        End Set
    End Property
    Public Property newsUpdatedBy As Integer
        Get
            Return Me._newsUpdatedBy
        End Get
        Set(value As Integer)
            Me._newsUpdatedBy = value
        End Set
    End Property
End Class
