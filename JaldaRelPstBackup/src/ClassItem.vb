''' <summary>
''' Holds the data for one listed item pair: entry IDs for the item, its pair and the two folders, a
''' store GUID, left and right subjects and company names, sensitivity, categories, a last-modified
''' time, an UnRead value, a tag, a checked flag and a filter hash. Every property reads or writes
''' its own field with no checks or side effects, so any value the caller gives is stored as is.
''' </summary>
<Runtime.InteropServices.ComVisible(False)> _
Public Class ClassItem

    ''' <summary>
    ''' The item, pair, subject and company-name strings start empty rather than Nothing, so they
    ''' can be concatenated or compared before being set.
    ''' </summary>
    Private _EntryID As String = ""
    Private _StoreGUID As System.Guid = System.Guid.Empty
    Private _PairEntryID As String = ""
    Private _LeftSubject As String = ""
    Private _RightSubject As String = ""
    Private _LeftCompanyName As String = ""
    Private _RightCompanyName As String = ""
    Private _sensitivity As Long
    ''' <summary>
    ''' Nothing until assigned; the Categories getter hands back this same array, so a caller's
    ''' changes to its elements show up here.
    ''' </summary>
    Private _categories As Object()
    ''' <summary>
    ''' Until set this holds the Date default, midnight of 1 January of year 1.
    ''' </summary>
    Private _LastModified As Date
    Private _FolderID As Long
    ''' <summary>
    ''' These two folder IDs have no initializer, unlike the strings above, so they stay Nothing
    ''' until set.
    ''' </summary>
    Private _FolderLeftEntryID As String
    Private _FolderRightEntryID As String
    Private _UnRead As Short
    ''' <summary>
    ''' Starts True, so a new item counts as checked until a caller clears it.
    ''' </summary>
    Private _Checked As Boolean = True
    Private _Tag As Short
    Private filterHashValue As String

    Public Property FilterHash() As String
        Get
            Return filterHashValue
        End Get
        Set(ByVal value As String)
            filterHashValue = value
        End Set
    End Property

    Public Property UnRead() As Short
        Get
            Return _UnRead
        End Get
        Set(ByVal Value As Short)
            _UnRead = Value
        End Set
    End Property

    Public Property LeftCompanyName() As String
        Get
            Return _LeftCompanyName
        End Get
        Set(ByVal Value As String)
            _LeftCompanyName = Value
        End Set
    End Property

    Public Property RightCompanyName() As String
        Get
            Return _RightCompanyName
        End Get
        Set(ByVal Value As String)
            _RightCompanyName = Value
        End Set
    End Property
    ''' <summary>
    ''' Auto-implemented, so it has no declared field and starts as Nothing.
    ''' </summary>
    Public Property MessageClass() As String
    Public Property Categories() As Object()
        Get
            Return _categories
        End Get
        Set(ByVal Value As Object())
            _categories = Value
        End Set
    End Property

    Public Property Sensitivity() As Long
        Get
            Return _sensitivity
        End Get

        Set(ByVal Value As Long)
            _sensitivity = value
        End Set
    End Property

    Public Property Checked() As Boolean
        Get
            Return _Checked
        End Get
        Set(ByVal Value As Boolean)
            _Checked = Value
        End Set
    End Property

    Public Property Tag() As Short
        Get
            Return _Tag
        End Get
        Set(ByVal Value As Short)
            _Tag = Value
        End Set
    End Property

    Public Property EntryID() As String
        Get
            Return _EntryID
        End Get
        Set(ByVal Value As String)
            _EntryID = Value
        End Set
    End Property

    Public Property StoreGuid() As System.Guid
        Get
            Return _StoreGUID
        End Get
        Set(ByVal Value As System.Guid)
            _StoreGUID = Value
        End Set
    End Property

    Public Property PairEntryID() As String
        Get
            Return _PairEntryID
        End Get
        Set(ByVal Value As String)
            _PairEntryID = Value
        End Set
    End Property

    Public Property LeftSubject() As String
        Get
            Return _LeftSubject
        End Get
        Set(ByVal Value As String)
            _LeftSubject = Value
        End Set
    End Property

    Public Property RightSubject() As String
        Get
            Return _RightSubject
        End Get
        Set(ByVal Value As String)
            _RightSubject = Value
        End Set
    End Property

    Public Property LastModified() As Date
        Get
            Return _LastModified
        End Get
        Set(ByVal Value As Date)
            _LastModified = Value
        End Set
    End Property

    Public Property FolderID() As Long
        Get
            Return _FolderID
        End Get

        Set(ByVal Value As Long)
            _FolderID = Value
        End Set
    End Property

    Public Property FolderLeftEntryID() As String
        Get
            Return _FolderLeftEntryID
        End Get
        Set(ByVal Value As String)
            _FolderLeftEntryID = Value
        End Set
    End Property

    Public Property FolderRightEntryID() As String
        Get
            Return _FolderRightEntryID
        End Get
        Set(ByVal Value As String)
            _FolderRightEntryID = Value
        End Set
    End Property

    ''' <summary>
    ''' The parameter has the same name as the field, so Me is needed to store it; every other field
    ''' keeps its initial value.
    ''' </summary>
    Public Sub New(ByVal filterHashValue As String)
        Me.filterHashValue = filterHashValue
    End Sub

End Class
