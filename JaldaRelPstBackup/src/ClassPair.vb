''' <summary>
''' Holds one item matched between a left and a right side. For each side it keeps the entry ID,
''' last-modified time, subject, company name and a Long value. It also keeps values both sides
''' share: filter hash, message class, unread value, folder ID, store GUID and the entry IDs of the
''' two containing folders. Every property is a plain get/set over its field, with no checks, so the
''' class enforces no rule between the left and right values. The only constructor takes the filter
''' hash, and every other member starts at its type's default. ComVisible(False) keeps the type
''' hidden from COM clients.
''' </summary>
<System.Runtime.InteropServices.ComVisible(False)>
Public Class ClassPair
    ''' <summary>
    ''' Left and right fields mirror each other, and nothing checks that both sides are filled; a
    ''' String field stays Nothing until a caller assigns it.
    ''' </summary>
    Private _LeftEntryID As String
    Private _RightEntryID As String

    ''' <summary>
    ''' Until set, these hold Date.MinValue, so an unset side compares as earlier than any real
    ''' modification time.
    ''' </summary>
    Private _LeftLastModified As Date
    Private _RightLastModified As Date

    Private _LeftSubject As String
    Private _RightSubject As String


    Private _LeftCompanyName As String
    Private _RightCompanyName As String

    Private _PrivateLeft As Long
    Private _PrivateRight As Long

    ''' <summary>
    ''' This is Int16, not Boolean, so the setter stores any value from -32768 to 32767 unchanged;
    ''' it is 0 until assigned.
    ''' </summary>
    Private _UnRead As Int16

    Private _FolderID As Long

    ''' <summary>
    ''' The constructor fills this field, and the FilterHash property reads and writes it.
    ''' </summary>
    Private filterHashValue As String

    Private _MessageClass As String

    ''' <summary>
    ''' This stays Guid.Empty until a caller assigns StoreGuid.
    ''' </summary>
    Private _StoreGUID As Guid

    Private _FolderLeftEntryID As String
    Private _FolderRightEntryID As String

    Public Property FilterHash() As String
        Get
            Return filterHashValue
        End Get
        Set(ByVal Value As String)
            filterHashValue = Value
        End Set
    End Property

    Public Property MessageClass() As String
        Get
            Return _MessageClass
        End Get
        Set(ByVal Value As String)
            _MessageClass = Value
        End Set
    End Property

    Public Property UnRead() As Int16
        Get
            Return _UnRead
        End Get
        Set(ByVal Value As Int16)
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

    Public Property PrivateLeft() As Long
        Get
            Return _PrivateLeft
        End Get
        Set(ByVal Value As Long)
            _PrivateLeft = Value
        End Set
    End Property

    Public Property PrivateRight() As Long
        Get
            Return _PrivateRight
        End Get
        Set(ByVal Value As Long)
            _PrivateRight = Value
        End Set
    End Property

    Public Property LeftEntryID() As String
        Get
            Return _LeftEntryID
        End Get
        Set(ByVal Value As String)
            _LeftEntryID = Value
        End Set
    End Property

    Public Property RightEntryID() As String
        Get
            Return _RightEntryID
        End Get
        Set(ByVal Value As String)
            _RightEntryID = Value
        End Set
    End Property

    Public Property LeftLastModified() As Date
        Get
            Return _LeftLastModified
        End Get
        Set(ByVal Value As Date)
            _LeftLastModified = Value
        End Set
    End Property

    Public Property RightLastModified() As Date
        Get
            Return _RightLastModified
        End Get
        Set(ByVal Value As Date)
            _RightLastModified = Value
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

    Public Property FolderID() As Long
        Get
            Return _FolderID
        End Get
        Set(ByVal Value As Long)
            _FolderID = Value
        End Set
    End Property

    Public Property StoreGuid() As Guid
        Get
            Return _StoreGUID
        End Get
        Set(ByVal Value As Guid)
            _StoreGUID = Value
        End Set
    End Property

    ''' <summary>
    ''' The parameter has the same name as the field, so Me. is required; without it the line would
    ''' assign the parameter to itself and leave the field Nothing.
    ''' </summary>
    Public Sub New(ByVal filterHashValue As String)
        Me.filterHashValue = filterHashValue
    End Sub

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

End Class
