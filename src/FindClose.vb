' Holds one row of the FindClose table for the DotNetNuke data layer, which maps each property to
' a column of the same name. The class attributes key rows on MemberID, which is marked as
' assigned by the database on insert. Reads are cached for 20 minutes under "FindClose" and scoped
' by PortalID, so a scoped get returns one portal's rows. Every property is a plain get and set
' over its private field, with no checks or conversions, so whatever is stored comes back
' unchanged.
Imports System
Imports System.Web.Caching
Imports DotNetNuke
Imports DotNetNuke.ComponentModel.DataAnnotations

<TableName("FindClose")> _
<PrimaryKey("MemberID", AutoIncrement:=True)> _
<Cacheable("FindClose", CacheItemPriority.Normal, 20)> _
<Scope("PortalID")> _
Public Class FindClose
    ''' <summary>
    ''' Distance is kept as text and never parsed here, so sorting on it compares strings: "10"
    ''' sorts before "9" unless the value is converted to a number first.
    ''' </summary>
    Private _miles As String
    ''' <summary>
    ''' MemberID is 0 until a caller sets it or the database assigns it on insert.
    ''' </summary>
    Private _memberID As Integer
    Private _portalID As Integer
    Private _firstname As String
    Private _lastname As String
    Private _displayname As String
    ''' <summary>
    ''' The property keeps this field's spelling, and the data layer maps it to a column of that
    ''' exact name, so renaming the property changes which column it binds to.
    ''' </summary>
    Private _displaylocaiton As String
    Private _corp_name As String
    Private _propername As String
    Private _email As String
    Private _phone As String
    ''' <summary>
    ''' Each phone string has a Boolean flag beside it. The flags start False, and nothing here
    ''' links a flag to its number, so setting a number leaves its flag as it was.
    ''' </summary>
    Private _phoneShow As Boolean
    Private _phone2 As String
    Private _phone2Show As Boolean
    Private _phone3 As String
    Private _phone3Show As Boolean
    Private _phone4 As String
    Private _phone4Show As Boolean
    Private _cell As String
    Private _cellShow As Boolean
    ''' <summary>
    ''' The three web locations are separate columns, and nothing keeps any order or uniqueness
    ''' among them.
    ''' </summary>
    Private _webLocation1 As String
    Private _webLocation2 As String
    Private _webLocation3 As String

#Region "Public Properties"
    Public Property miles() As String
        Get
            Return _miles
        End Get
        Set(value As String)
            _miles = value
        End Set
    End Property
    Public Property memberID() As Integer
        Get
            Return _memberID

        End Get
        Set(value As Integer)
            _memberID = value
        End Set
    End Property

    ''' <summary>
    ''' PortalID is the scope column, so a scoped repository get filters on it and a row with
    ''' another PortalID drops out of that portal's results.
    ''' </summary>
    Public Property PortalID As Integer
        Get
            Return _portalID
        End Get
        Set(value As Integer)
            _portalID = value
        End Set
    End Property


    Public Property firstname() As String
        Get
            Return _firstname
        End Get
        Set(value As String)
            _firstname = value
        End Set
    End Property
    Public Property lastname() As String
        Get
            Return _lastname
        End Get
        Set(value As String)
            _lastname = value
        End Set
    End Property
    Public Property displayname() As String
        Get
            Return _displayname
        End Get
        Set(value As String)
            _displayname = value
        End Set
    End Property
    Public Property displaylocaiton() As String
        Get
            Return _displaylocaiton
        End Get
        Set(value As String)
            _displaylocaiton = value
        End Set
    End Property
    Public Property corp_name() As String
        Get
            Return _corp_name
        End Get
        Set(value As String)
            _corp_name = value
        End Set
    End Property
    Public Property propername() As String
        Get
            Return _propername
        End Get
        Set(value As String)
            _propername = value
        End Set
    End Property
    Public Property email() As String
        Get
            Return _email
        End Get
        Set(value As String)
            _email = value
        End Set
    End Property

    Public Property phone() As String
        Get
            Return _phone
        End Get
        Set(value As String)
            _phone = value
        End Set
    End Property
    Public Property phoneShow() As Boolean
        Get
            Return _phoneShow
        End Get
        Set(value As Boolean)
            _phoneShow = value
        End Set
    End Property


    Public Property phone2() As String
        Get
            Return _phone2
        End Get
        Set(value As String)
            _phone2 = value
        End Set
    End Property

    Public Property phone2Show() As Boolean
        Get
            Return _phone2Show
        End Get
        Set(value As Boolean)
            _phone2Show = value
        End Set
    End Property

    Public Property phone3() As String
        Get
            Return _phone3
        End Get
        Set(value As String)
            _phone3 = value
        End Set
    End Property
    Public Property phone3Show() As Boolean
        Get
            Return _phone3Show
        End Get
        Set(value As Boolean)
            _phone3Show = value
        End Set
    End Property
    Public Property phone4() As String
        Get
            Return _phone4
        End Get
        Set(value As String)
            _phone4 = value
        End Set
    End Property
    Public Property phone4Show() As Boolean
        Get
            Return _phone4Show
        End Get
        Set(value As Boolean)
            _phone4Show = value
        End Set
    End Property
    Public Property cell() As String
        Get
            Return _cell
        End Get
        Set(value As String)
            _cell = value
        End Set
    End Property
    Public Property cellShow() As Boolean
        Get
            Return _cellShow
        End Get
        Set(value As Boolean)
            _cellShow = value
        End Set
    End Property


    Public Property webLocation1() As String
        Get
            Return _webLocation1
        End Get
        Set(value As String)
            _webLocation1 = value
        End Set
    End Property
    Public Property webLocation2() As String
        Get
            Return _webLocation2
        End Get
        Set(value As String)
            _webLocation2 = value
        End Set
    End Property
    Public Property webLocation3() As String
        Get
            Return _webLocation3
        End Get
        Set(value As String)
            _webLocation3 = value
        End Set
    End Property
#End Region 'Properties
End Class
