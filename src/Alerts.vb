' Defines the alert record that DAL2 maps to a table and that AlertsController reads, inserts,
' updates and deletes. Each property is a plain getter and setter over a private field, with no
' checks or conversions between them, so whatever a caller or query puts in is what gets stored.
' The two IgnoreColumn properties sit on the same object beside the mapped ones.
Imports System
Imports DotNetNuke.ComponentModel.DataAnnotations
Imports DotNetNuke
Imports DotNetNuke.Data
Imports System.Web.Caching

''' <summary>
''' Mapped to table CYTEREL_Alerts with an identity key, cached for 20 minutes under CYTEREL_Alerts and
''' scoped by PortalID. UserID, SentBy and ArchivedBy are plain integers, so a new instance
''' holds 0 in each until set.
''' </summary>
<TableName("CYTEREL_Alerts")> _
<PrimaryKey("alertID", AutoIncrement:=True)> _
<Cacheable("CYTEREL_Alerts", CacheItemPriority.Normal, 20)> _
<Scope("PortalID")> _
Public Class Alerts
    ''' <summary>
    ''' The database assigns this identity key on insert, so a new alert keeps 0 here until Insert
    ''' fills it.
    ''' </summary>
    Private _alertID As Integer
    Private _PortalID As Integer
    Private _UserID As Integer
    Private _Archived As Boolean
    Private _ArchivedDate As Date
    Private _ArchivedBy As Integer
    ''' <summary>
    ''' Backs AlertDate. With no ColumnName attribute, DAL2 takes the column name from the property,
    ''' AlertDate, not from this field. Like every Date field here, it holds Date.MinValue until
    ''' set.
    ''' </summary>
    Private _Date As Date
    Private _Subject As String
    Private _Body As String
    Private _Type As String
    Private _SentDate As Date
    ''' <summary>
    ''' Holds a user ID, and AlertsController.GetAlertsBySentBy filters on its column in SQL.
    ''' </summary>
    Private _SentBy As Integer
    Private _toName As String
    Private _fromName As String

    ''' <summary>
    ''' Properties only for filling a grid with a join query
    ''' </summary>
    <IgnoreColumn> _
    Public Property ToName As String
        Get
            Return Me._toName
        End Get
        Set(value As String)
            Me._toName = value
        End Set
    End Property
    ''' <summary>
    ''' IgnoreColumn keeps ToName and FromName out of the table mapping, so Insert and Update never
    ''' write them.
    ''' </summary>
    <IgnoreColumn> _
    Public Property FromName As String
        Get
            Return Me._fromName
        End Get
        Set(value As String)
            Me._fromName = value
        End Set
    End Property

    ''' <summary>
    ''' Normal Properties
    ''' </summary>
    Public Property alertID() As Integer
        Get
            Return Me._alertID
        End Get
        Set(value As Integer)
            Me._alertID = value
        End Set
    End Property
    ''' <summary>
    ''' This is the scope column named in the class attributes, and
    ''' AlertsController.GetAlertsByPortal filters on it directly in SQL.
    ''' </summary>
    Public Property PortalID() As Integer
        Get
            Return Me._PortalID
        End Get
        Set(value As Integer)
            Me._PortalID = value
        End Set
    End Property
    Public Property UserID As Integer
        Get
            Return Me._UserID
        End Get
        Set(value As Integer)
            Me._UserID = value
        End Set
    End Property
    Public Property Archived As Boolean
        Get
            Return Me._Archived
        End Get
        Set(value As Boolean)
            Me._Archived = value
        End Set
    End Property
    Public Property ArchivedBy As Integer
        Get
            Return Me._ArchivedBy
        End Get
        Set(value As Integer)
            Me._ArchivedBy = value
        End Set
    End Property
    Public Property AlertDate As Date
        Get
            Return Me._Date
        End Get
        Set(value As Date)
            Me._Date = value
        End Set
    End Property
    Public Property Subject As String
        Get
            Return Me._Subject
        End Get
        Set(value As String)
            Me._Subject = value
        End Set
    End Property
    Public Property Body As String
        Get
            Return Me._Body
        End Get
        Set(value As String)
            Me._Body = value
        End Set
    End Property
    Public Property Type As String
        Get
            Return Me._Type
        End Get
        Set(value As String)
            Me._Type = value
        End Set
    End Property
    Public Property SentDate As Date
        Get
            Return Me._SentDate
        End Get
        Set(value As Date)
            Me._SentDate = value
        End Set
    End Property
    Public Property SentBy As Integer
        Get
            Return Me._SentBy
        End Get
        Set(value As Integer)
            Me._SentBy = value
        End Set
    End Property
End Class
