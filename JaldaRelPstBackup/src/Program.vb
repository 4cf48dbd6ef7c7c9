Imports System.IO
Imports JaldaRel.Licensing.Wrapper
Imports JaldaRel.PstBackup.Data
Imports JaldaRel.PstBackup.Data.Enums
Imports JaldaRel.SettingsProvider.Settings

''' <summary>
''' The start: settings, logs and the licence check, then the main window.
''' </summary>
Public Module Program

    Public Sub Main()
        Application.EnableVisualStyles()
        Application.Run(CreateMainWindow())
    End Sub

    ''' <summary>
    ''' The settings live in braveBex\product under the user's application data, beside the
    ''' logs. A licence that is not activated is reported and logged; the program goes on.
    ''' </summary>
    Public Function CreateMainWindow() As FormMain
        Dim settingsFolder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "braveBex", Consts.OstToPstProductName)
        Dim settings As New FTSettingsProvider(settingsFolder)
        Dim syncCommon As New FTSyncCommon(Consts.OstToPstProductName, settings)
        syncCommon.ConfigureLocalLog()

        FTSyncCommon.oLib4Team = New CLib4Team
        If syncCommon.ActivationState() <> ActivationStatus.Activated Then
            syncCommon.SetActivationError()
        End If

        Return New FormMain(syncCommon, settings, settingsFolder)
    End Function

End Module
