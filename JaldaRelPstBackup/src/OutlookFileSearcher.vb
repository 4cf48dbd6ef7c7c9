Imports System.Collections.Generic
Imports System.IO
Imports JaldaRel.PstBackup.Data.Enums

''' <summary>
''' Searching runs in two phases. ScanAllDirectories builds a flat list of every directory it
''' can read. SearchFiles then walks that list, in batches if asked, and keeps the files that
''' ConnectedOstManager reports as PST.
''' </summary>
Public Class OutlookFileSearcher
#Region "Variables"

    ''' <summary>
    ''' Extension of the files to search for
    ''' </summary>
    ''' <remarks></remarks>
    Private ReadOnly _fileExtension As String

    ''' <summary>
    ''' List of directories to explore
    ''' </summary>
    ''' <remarks></remarks>
    Private ReadOnly _directoriesStore As List(Of String)

    ''' <summary>
    ''' Flag used for reset purposes
    ''' </summary>
    ''' <remarks></remarks>
    Private _resetFlag As Boolean

    ''' <summary>
    ''' Index of the next directory to search in
    ''' </summary>
    ''' <remarks></remarks>
    Private _lastSearchDirectoryIndex As Integer

#End Region

#Region "Properties"
    ''' <summary>
    ''' Get directories count to parse
    ''' </summary>
    Public ReadOnly Property AllDirectoriesCount() As Integer
        Get
            Return _directoriesStore.Count
        End Get
    End Property

    ''' <summary>
    ''' Get directories count to parse
    ''' </summary>
    Public ReadOnly Property DirectoriesLeftCount() As Integer
        Get
            Return _directoriesStore.Count - _lastSearchDirectoryIndex
        End Get
    End Property
#End Region

#Region "Constructors"

    Public Sub New(ByVal fileExtension As String)
        _fileExtension = fileExtension
        _directoriesStore = New List(Of String)

        _resetFlag = True
        _lastSearchDirectoryIndex = 0
    End Sub

#End Region

#Region "Public methods"

    ''' <summary>
    ''' Scan and collects all info about directories on disk
    ''' </summary>
    ''' <remarks>this is only way to reset scan process since after calling this method everything starts from begining
    ''' </remarks>
    Public Sub ScanAllDirectories()
        ScanAllDirectories(Nothing)
    End Sub

    ''' <summary>
    ''' Scan and collects all info about directories on disk
    ''' </summary>
    ''' <remarks>this is only way to reset scan process since after calling this method everything starts from begining
    ''' </remarks>
    Public Sub ScanAllDirectories(ByVal rootDirectory As String)
        Dim subDirectories As String()
        Dim lastIndex As Integer
        If String.IsNullOrEmpty(rootDirectory) Then
            'this is reset of whole process (every disk)
            _directoriesStore.Clear()
            ' The list was cleared once above. Clearing the flag stops each drive's call from
            ' wiping the directories already gathered for earlier drives. The flag is restored
            ' afterwards so that a later single-root call starts from an empty list.
            _resetFlag = False
            'Scan every disk
            For Each myDirectory As String In Environment.GetLogicalDrives()
                ScanAllDirectories(myDirectory)
            Next
            _resetFlag = True
            Return
        End If
        If _resetFlag Then
            _directoriesStore.Clear()
        End If
        _directoriesStore.Add(rootDirectory)
        lastIndex = _directoriesStore.Count - 1

        ' This is a breadth-first walk over the list itself. lastIndex marks the directory
        ' whose children were just read, and the loop runs while that read found children or
        ' unread entries remain. Directories that cannot be read stay in the list but add no
        ' children. Example: root C:\ holds A and B, and A holds A1; the list ends as C:\, A,
        ' B, A1.
        subDirectories = TryToReadDirectory(rootDirectory)
        'if we are in condition to explore SubDirectories
        While (subDirectories IsNot Nothing AndAlso subDirectories.Length > 0) OrElse _directoriesStore.Count > lastIndex + 1

            If subDirectories IsNot Nothing AndAlso subDirectories.Length > 0 Then
                _directoriesStore.AddRange(subDirectories)
            End If

            lastIndex += 1
            subDirectories = TryToReadDirectory(_directoriesStore(lastIndex))
        End While

        ' Any scan restarts the batch search from the first directory.
        _lastSearchDirectoryIndex = 0
    End Sub

    Public Function SearchFiles() As List(Of String)
        Return SearchFiles(0)
    End Function

    ''' <summary>
    ''' Searches for OutlookDataFile file in all directories
    ''' </summary>
    ''' <remarks>This methot should be called after Scan method has been called</remarks>
    ''' <returns>List(of String)</returns>
    Public Function SearchFiles(ByVal range As Integer) As List(Of String)
        Dim upLimit As Integer
        Dim returnValue As New List(Of String)

        ' This also holds once every directory has been searched, so later calls return an
        ' empty list until the next scan.
        If DirectoriesLeftCount < 1 Then
            'in case someone forgot to scan
            Return returnValue
        End If

        ' range is a batch size. A value of 0 or less means all remaining directories, and a
        ' value larger than what is left is capped. Example: with 15 directories, index 5 and
        ' range 4, directories 5 to 8 are searched and the index moves to 9.
        upLimit = range - 1

        'Do not set limit on index based on directory to search in - this will be performed for all directories
        If upLimit < 0 Then
            'in case we do not set limit for upper index (no range set)
            upLimit = DirectoriesLeftCount - 1
        End If

        If range > DirectoriesLeftCount Then
            upLimit = DirectoriesLeftCount - 1
        End If

        upLimit = upLimit + _lastSearchDirectoryIndex

        For i As Integer = _lastSearchDirectoryIndex To upLimit
            ' As in the scan, a directory that cannot be read, such as one the scan kept in the
            ' list or one that became unreadable after it, adds no files.
            Try
                For Each myFile As String In Directory.GetFiles(_directoriesStore(i))
                    If ConnectedOstManager.GetOutlookFileType(myFile) = OutlookFileType.PST Then
                        returnValue.Add(myFile)
                    End If
                Next
            Catch ex As Exception
            End Try
        Next
        'Changes _lastSearchDirectoryIndex_
        _lastSearchDirectoryIndex = upLimit + 1
        Return returnValue
    End Function

    ''' <summary>
    ''' Returns subdirectories of the given directory or Nothing if it cannot be read
    ''' </summary>
    ''' <param name="directoryToSearchIn"></param>
    ''' <remarks></remarks>
    Private Function TryToReadDirectory(ByVal directoryToSearchIn As String) As String()
        Dim returnValue As String()
        Try
            ' Any exception, such as access denied on a system folder, becomes Nothing so the
            ' scan skips that branch.
            returnValue = Directory.GetDirectories(directoryToSearchIn)
        Catch ex As Exception
            returnValue = Nothing
        End Try
        Return returnValue
    End Function

#End Region
End Class
