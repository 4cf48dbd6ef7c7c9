Imports System.Collections.ObjectModel

''' <summary>
''' The files chosen for backup, keyed by their full path.
''' </summary>
Public Class SourceFilesList
    Inherits KeyedCollection(Of String, FilesToConvert)

    Protected Overrides Function GetKeyForItem(ByVal item As FilesToConvert) As String
        Return item.FileFullPath
    End Function

    ''' <summary>
    ''' The full paths of the connected files.
    ''' </summary>
    Public Function GetConnectedFiles() As List(Of String)
        Return (From file As FilesToConvert In Me Where file.IsConnected Select file.FileFullPath).ToList()
    End Function
End Class
