#Region " Imports "

Imports DotNetNuke
Imports DotNetNuke.Data
Imports DotNetNuke.Services.Localization
Imports System.Web.HttpContext
Imports DotNetNuke.Common.Utilities
Imports DotNetNuke.Common
Imports DotNetNuke.ComponentModel.DataAnnotations
Imports System.Web.Caching

#End Region

''' <summary>
''' Entries are cached under "Marketing" with a timeout of 20. Scoped reads filter on
''' marketingID.
''' </summary>
<TableName("CYTEREL_Marketingr")>
<PrimaryKey("marketingID", AutoIncrement:=True)>
<Cacheable("Marketing", CacheItemPriority.Normal, 20)>
<Scope("marketingID")>
Public Class Marketing
#Region " Private Members "
    ''' <summary>
    ''' This column is both the auto-increment primary key and the Scope column. A scoped read on it
    ''' can therefore match at most one row, and cache entries end up keyed per row. The database
    ''' supplies the value on insert, so a new instance holds 0 until then.
    ''' </summary>
    Private _marketingID As Integer
    ''' <summary>
    ''' Two parallel series, prefixed CYTEREL and ALTEVIA, each hold four texts numbered first
    ''' to forth. Every body field has a matching ...Subject field, so a subject and its body
    ''' must be read and written as a pair.
    ''' </summary>
    Private _NPIfirstEmailSubject As String
    Private _NPIfirstEmail As String
    ''' <summary>
    ''' Within the NPI series the fields run subject then body for each number.
    ''' NPIsecondEmailSubject belongs with NPIsecondEmail, giving eight fields for four pairs, first
    ''' to forth.
    ''' </summary>
    Private _NPIsecondEmailSubject As String
    Private _NPIsecondEmail As String
    Private _NPIthirdEmailSubject As String
    Private _NPIthirdEmail As String
    Private _NPIforthEmailSubject As String
    Private _NPIforthEmail As String
    ''' <summary>
    ''' The GPI series repeats the NPI layout field for field, so GPIfirstEmailSubject pairs with
    ''' GPIfirstEmail in the same way that NPIfirstEmailSubject pairs with NPIfirstEmail.
    ''' </summary>
    Private _GPIfirstEmailSubject As String
    Private _GPIfirstEmail As String
    Private _GPIsecondEmailSubject As String
    Private _GPIsecondEmail As String
    Private _GPIthirdEmailSubject As String
    Private _GPIthirdEmail As String
    Private _GPIforthEmailSubject As String
    ''' <summary>
    ''' GPIforthEmail closes the GPI series. Together the two series hold sixteen fields, eight
    ''' subjects and eight bodies, all strings that default to Nothing until set.
    ''' </summary>
    Private _GPIforthEmail As String
    ''' <summary>
    ''' These two texts stand outside the numbered series and have no subject field of their
    ''' own.
    ''' </summary>
    Private _CYTERELEmail As String
    ''' <summary>
    ''' With CYTERELEmail, this brings the class to eighteen text fields. Adding a field here also
    ''' needs a matching property and a table column of the same name.
    ''' </summary>
    Private _ALTEVIAEmail As String
#End Region
#Region " Constructors "
    ''' <summary>
    ''' Stored rows become objects by creating an empty instance and then setting each property, so
    ''' this parameterless constructor must stay public.
    ''' </summary>
    Public Sub New()
    End Sub
#End Region
#Region " Public Properties "
    ''' <summary>
    ''' This is the Scope column, and GetMarketingByMarketingID matches its argument against it.
    ''' </summary>
    Public Property marketingID() As Integer
        Get
            Return _marketingID
        End Get
        Set(ByVal Value As Integer)
            _marketingID = Value
        End Set
    End Property
    ''' <summary>
    ''' All properties pass values straight through. No length, empty-value or HTML checks
    ''' happen here, so the stored text is exactly what the caller set.
    ''' </summary>
    Public Property NPIfirstEmailSubject() As String
        Get
            Return _NPIfirstEmailSubject
        End Get
        Set(ByVal Value As String)
            _NPIfirstEmailSubject = Value
        End Set
    End Property
    ''' <summary>
    ''' No property carries a column attribute, so each maps by name to a column of the table.
    ''' Renaming a property, or its field's pair partner, breaks that mapping for that value only,
    ''' while the other columns still load.
    ''' </summary>
    Public Property NPIfirstEmail() As String
        Get
            Return _NPIfirstEmail
        End Get
        Set(ByVal Value As String)
            _NPIfirstEmail = Value
        End Set
    End Property
    Public Property NPIsecondEmailSubject() As String
        Get
            Return _NPIsecondEmailSubject
        End Get
        Set(ByVal Value As String)
            _NPIsecondEmailSubject = Value
        End Set
    End Property
    Public Property NPIsecondEmail() As String
        Get
            Return _NPIsecondEmail
        End Get
        Set(ByVal Value As String)
            _NPIsecondEmail = Value
        End Set
    End Property
    Public Property NPIthirdEmailSubject() As String
        Get
            Return _NPIthirdEmailSubject
        End Get
        Set(ByVal Value As String)
            _NPIthirdEmailSubject = Value
        End Set
    End Property
    Public Property NPIthirdEmail() As String
        Get
            Return _NPIthirdEmail
        End Get
        Set(ByVal Value As String)
            _NPIthirdEmail = Value
        End Set
    End Property
    Public Property NPIforthEmailSubject() As String
        Get
            Return _NPIforthEmailSubject
        End Get
        Set(ByVal Value As String)
            _NPIforthEmailSubject = Value
        End Set
    End Property
    Public Property NPIforthEmail() As String
        Get
            Return _NPIforthEmail
        End Get
        Set(ByVal Value As String)
            _NPIforthEmail = Value
        End Set
    End Property
    ''' <summary>
    ''' The GPI properties follow the same order and subject-before-body pairing as the NPI
    ''' properties above. An edit to how one series is exposed usually needs the same edit in the
    ''' other to keep the two aligned.
    ''' </summary>
    Public Property GPIfirstEmailSubject() As String
        Get
            Return _GPIfirstEmailSubject
        End Get
        Set(ByVal Value As String)
            _GPIfirstEmailSubject = Value
        End Set
    End Property
    Public Property GPIfirstEmail() As String
        Get
            Return _GPIfirstEmail
        End Get
        Set(ByVal Value As String)
            _GPIfirstEmail = Value
        End Set
    End Property
    Public Property GPIsecondEmailSubject() As String
        Get
            Return _GPIsecondEmailSubject
        End Get
        Set(ByVal Value As String)
            _GPIsecondEmailSubject = Value
        End Set
    End Property
    Public Property GPIsecondEmail() As String
        Get
            Return _GPIsecondEmail
        End Get
        Set(ByVal Value As String)
            _GPIsecondEmail = Value
        End Set
    End Property
    Public Property GPIthirdEmailSubject() As String
        Get
            Return _GPIthirdEmailSubject
        End Get
        Set(ByVal Value As String)
            _GPIthirdEmailSubject = Value
        End Set
    End Property
    Public Property GPIthirdEmail() As String
        Get
            Return _GPIthirdEmail
        End Get
        Set(ByVal Value As String)
            _GPIthirdEmail = Value
        End Set
    End Property
    Public Property GPIforthEmailSubject() As String
        Get
            Return _GPIforthEmailSubject
        End Get
        Set(ByVal Value As String)
            _GPIforthEmailSubject = Value
        End Set
    End Property
    Public Property GPIforthEmail() As String
        Get
            Return _GPIforthEmail
        End Get
        Set(ByVal Value As String)
            _GPIforthEmail = Value
        End Set
    End Property
    ''' <summary>
    ''' CYTERELEmail maps to its column by name like the others. Code that walks the numbered pairs
    ''' will not reach it, so it has to be read or written on its own.
    ''' </summary>
    Public Property CYTERELEmail() As String
        Get
            Return _CYTERELEmail
        End Get
        Set(ByVal Value As String)
            _CYTERELEmail = Value
        End Set
    End Property
    ''' <summary>
    ''' ALTEVIAEmail, like CYTERELEmail, sits outside both numbered series. Setting it leaves every
    ''' NPI and GPI field unchanged.
    ''' </summary>
    Public Property ALTEVIAEmail() As String
        Get
            Return _ALTEVIAEmail
        End Get
        Set(ByVal Value As String)
            _ALTEVIAEmail = Value
        End Set
    End Property

#End Region
End Class
