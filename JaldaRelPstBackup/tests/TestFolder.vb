Imports System.IO
Imports JaldaRel.SettingsProvider.Settings

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' A fresh folder holding a copy of the Outlook stand-in's sample profile (Profile.txt and
''' Mailbox.ost), with the stand-in pointed at it.
''' </summary>
Public Class TestFolder
    Public ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "Ost2Tests", Guid.NewGuid().ToString("N"))

    Public Sub New()
        Directory.CreateDirectory(Root)
        For Each sampleFile As String In Directory.GetFiles(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "sample"))
            File.Copy(sampleFile, Path.Combine(Root, Path.GetFileName(sampleFile)))
        Next
        Environment.SetEnvironmentVariable("OUTLOOK_PROFILE", Path.Combine(Root, "Profile.txt"))
    End Sub

    Public ReadOnly Property OstPath As String
        Get
            Return Path.Combine(Root, "Mailbox.ost")
        End Get
    End Property

    Public ReadOnly Property SettingsFolder As String
        Get
            Return Path.Combine(Root, "settings")
        End Get
    End Property

    Public Function NewSettings() As FTSettingsProvider
        Return New FTSettingsProvider(SettingsFolder)
    End Function
End Class
