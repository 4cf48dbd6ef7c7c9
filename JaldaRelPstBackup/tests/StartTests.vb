' Checks that the start code builds and shows the main window, lists the copied sample OST file
' first, and adds an error line to the log.
Imports System.IO

Public Class StartTests
    <Fact>
    Public Sub Start_OpensTheMainWindowWithTheProfileOst_AndLogsTheActivationError()
        Dim folder As New TestFolder
        Dim log As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "braveBex", "Ost2", "Logs", "Ost2_Free.log")
        ' Counting the lines first lets the last check see only lines written by this run; a
        ' missing log counts as zero.
        Dim linesBefore As Integer = If(File.Exists(log), File.ReadAllLines(log).Length, 0)

        Using window = Program.CreateMainWindow()
            window.Show()
            Assert.True(window.Visible)
            Assert.Equal(folder.OstPath, window.lstOstFiles.Items(0).ToolTipText)
        End Using

        Assert.Contains(File.ReadAllLines(log).Skip(linesBefore), Function(line) line.Contains("ERROR ""Other error""."))
    End Sub
End Class
