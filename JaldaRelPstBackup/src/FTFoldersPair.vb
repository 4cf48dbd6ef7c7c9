''' <summary>
''' Pairs a left and a right folder entry ID with a store GUID and an Integer folder ID, all set by
''' the constructor. It also holds an item count that starts at 0 and changes only when a caller
''' sets ItemsCount.
''' </summary>
Public Class FTFoldersPair

    Private _EntryIDLeft As String

    Private _EntryIDRight As String

    Private _storeGuid As Guid

    Private _FolderID As Integer

    Private _ItemsCount As Integer = 0

    ''' <summary>
    ''' Me. is required because each parameter shares its property's name; without it every line
    ''' would assign the parameter to itself.
    ''' </summary>
    Sub New(ByVal StoreGUID As Guid, ByVal EntryIDLeft As String, ByVal EntryIDRight As String, ByVal FolderID As Integer)
        Me.StoreGUID = StoreGUID
        Me.EntryIDLeft = EntryIDLeft
        Me.EntryIDRight = EntryIDRight
        Me.FolderID = FolderID
    End Sub

    Public Property EntryIDLeft() As String
        Get
            Return _EntryIDLeft
        End Get
        Set(ByVal Value As String)
            _EntryIDLeft = Value
        End Set
    End Property

    Public Property EntryIDRight() As String
        Get
            Return _EntryIDRight
        End Get
        Set(ByVal Value As String)
            _EntryIDRight = Value
        End Set
    End Property

    Public Property StoreGUID() As Guid
        Get
            Return _storeGuid
        End Get
        Set(ByVal Value As Guid)
            _storeGuid = Value
        End Set
    End Property

    Public Property FolderID() As Integer
        Get
            Return _FolderID
        End Get
        Set(ByVal Value As Integer)
            _FolderID = Value
        End Set
    End Property

    Public Property ItemsCount() As Integer
        Get
            Return _ItemsCount
        End Get
        Set(ByVal Value As Integer)
            _ItemsCount = Value
        End Set
    End Property
End Class
