''' <summary>
''' Carries the data for one deleted item and its paired item: their entry IDs, the store GUID, the
''' subject, the folder ID, both folder entry IDs, a company name, a checked flag and a filter hash.
''' Each property simply stores or returns its field without checks.
''' </summary>
<Runtime.InteropServices.ComVisible(False)> _
Public Class ClassItemDelete

    ''' <summary>
    ''' All string fields except the filter hash start empty, not Nothing, and the store GUID starts
    ''' as Guid.Empty until set.
    ''' </summary>
    Private _DeletedItemEntryID As String = ""
    Private _PairItemEntryID As String = ""
    Private _storeGuid As System.Guid = System.Guid.Empty
    Private _Subject As String = ""
    Private _FolderID As Long
    Private _FolderEntryID As String = ""
    Private _PairFolderEntryID As String = ""
    Private _CompanyName As String = ""
    ''' <summary>
    ''' A new record starts checked.
    ''' </summary>
    Private _Checked As Boolean = True
    ''' <summary>
    ''' Nothing until the constructor or FilterHash assigns it.
    ''' </summary>
    Private filterHashValue As String

    Public Property FilterHash() As String
        Get
            Return filterHashValue
        End Get
        Set(ByVal value As String)
            filterHashValue = value
        End Set
    End Property

    Public Property CompanyName() As String
        Get
            Return _CompanyName
        End Get
        Set(ByVal Value As String)
            _CompanyName = Value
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

    Public Property DeletedItemEntryID() As String
        Get
            Return _DeletedItemEntryID
        End Get
        Set(ByVal Value As String)
            _DeletedItemEntryID = Value
        End Set
    End Property

    Public Property StoreGUID() As System.Guid
        Get
            Return _storeGuid
        End Get
        Set(ByVal Value As System.Guid)
            _storeGuid = Value
        End Set
    End Property

    Public Property PairItemEntryID() As String
        Get
            Return _PairItemEntryID
        End Get
        Set(ByVal Value As String)
            _PairItemEntryID = Value
        End Set
    End Property

    Public Property Subject() As String
        Get
            Return _Subject
        End Get
        Set(ByVal Value As String)
            _Subject = Value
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

    Public Property FolderEntryID() As String
        Get
            Return _FolderEntryID
        End Get
        Set(ByVal Value As String)
            _FolderEntryID = Value
        End Set
    End Property

    Public Property PairFolderEntryID() As String

        Get
            Return _PairFolderEntryID
        End Get
        Set(ByVal Value As String)
            _PairFolderEntryID = Value
        End Set
    End Property

    ''' <summary>
    ''' The only constructor, so every instance is created with a filter hash argument, which may
    ''' still be Nothing; Me separates the field from the same-named parameter.
    ''' </summary>
    Public Sub New(ByVal filterHashValue As String)
        Me.filterHashValue = filterHashValue
    End Sub
End Class
