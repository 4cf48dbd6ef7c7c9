Imports System.Collections.Specialized
Imports System.IO
Imports JaldaRel.CustomUI
Imports JaldaRel.PstBackup.Data.Enums
Imports Redemption

Public Class ConnectedOstTests
    Private ReadOnly _folder As New TestFolder

    ''' <summary>
    ''' The sample's Mailbox.ost, Filtered.ost and Other.ost with Backup.pst in the profile; the
    ''' chosen files as a SourceFilesList, the way the main window hands them on.
    ''' </summary>
    Private Function ListConnectedFiles(ByVal manager As ConnectedOstManager) As ListViewEx
        Dim list As New ListViewEx
        ' Rows are added in the order GetFoldersList returns them; each row's tooltip is the store
        ' path, which the tests compare.
        list.Items.AddRange(manager.GetFoldersList(manager.GetConnectedOstFilesStoreList(String.Empty, False), _folder.SettingsFolder, "in", Nothing).ToArray())
        Return list
    End Function

    Private Function StorePath(ByVal name As String) As String
        Return Path.Combine(_folder.Root, name)
    End Function

    Private Function CheckBoxOf(ByVal list As ListViewEx, ByVal index As Integer) As CheckBox
        ' A row's checkbox is an embedded control, found by its row and type.
        Return CType(list.FindEmbeddedControl(list.Items(index), GetType(CheckBox)), CheckBox)
    End Function

    Public Sub New()
        ' Adds three more stores beside the sample's Mailbox.ost, with each name appended to
        ' Profile.txt, one per line.
        For Each name As String In {"Filtered.ost", "Other.ost", "Backup.pst"}
            RDOStore.Create(StorePath(name), Path.GetFileNameWithoutExtension(name))
            File.AppendAllText(Path.Combine(_folder.Root, "Profile.txt"), name & Environment.NewLine)
        Next
        Dim settings = _folder.NewSettings()
        ' Filtered.ost's Inbox is skipped, which the first test expects to show as Indeterminate.
        CType(settings(OstToPstSettings.SkipFolders.ToString).Value, StringCollection).Add(StorePath("Filtered.ost") & "\Inbox")
        settings(OstToPstSettings.SkipFolders.ToString).IsUserModified = True
        settings.Save()
    End Sub

    <Fact>
    Public Sub GetFoldersList_ShowsOstFilesCheckedWhenChosenAndIndeterminateWhenFiltered()
        Dim chosen As New SourceFilesList
        For Each name As String In {"Mailbox.ost", "Filtered.ost"}
            chosen.Add(New FilesToConvert(name, name, StorePath(name)))
        Next

        Dim list = ListConnectedFiles(New ConnectedOstManager(chosen))

        ' Backup.pst is not listed: only the three .ost files, in this order.
        Assert.Equal({StorePath("Mailbox.ost"), StorePath("Filtered.ost"), StorePath("Other.ost")}, list.Items.Cast(Of ListViewItem).Select(Function(i) i.ToolTipText))
        Assert.Equal(New CheckState() {CheckState.Checked, CheckState.Indeterminate, CheckState.Unchecked}, Enumerable.Range(0, 3).Select(Function(i) CheckBoxOf(list, i).CheckState).ToArray())
        ' The checkbox text is the file name without its extension.
        Assert.Equal("Mailbox", CheckBoxOf(list, 0).Text)
    End Sub

    <Fact>
    Public Sub SaveSettings_StoresTheChosenFilesAndSchedule_ForANewProvider()
        Dim manager As New ConnectedOstManager(New SourceFilesList)
        Dim list = ListConnectedFiles(manager)
        Dim settings = _folder.NewSettings()
        Dim daily As New ComboBox, intervals As New ComboBox
        ConnectedOstManager.InitScheduler(daily, intervals, settings)
        CheckBoxOf(list, 0).Checked = True
        CheckBoxOf(list, 2).Checked = True
        ' The test expects index 5 of intervals to save 72 and index 14 of daily to save "1300".
        intervals.SelectedIndex = 5
        daily.SelectedIndex = 14

        ' Rows 0 and 2 are Mailbox.ost and Other.ost; Filtered.ost stays out.
        Assert.True(manager.SaveSettings(daily, intervals, list, settings, False, True))

        ' The settings are read back through a new provider, so the assertions see what was stored
        ' and not the object in memory.
        Dim saved = _folder.NewSettings()
        Assert.Equal({StorePath("Mailbox.ost"), StorePath("Other.ost")}, CType(saved(OstToPstSettings.OSTToConvert.ToString).Value, StringCollection).Cast(Of String))
        Assert.Equal(72, saved(OstToPstSettings.SyncInterval.ToString).Value)
        Assert.Equal("1300", saved(OstToPstSettings.SyncStartTime.ToString).Value)
    End Sub

    <Fact>
    Public Sub SaveSettings_AnswersFalseWhenNoFileIsChecked()
        Dim manager As New ConnectedOstManager(New SourceFilesList)
        Dim settings = _folder.NewSettings()

        ' The overload without combo boxes answers False when no row is checked, and a new
        ' provider finds no chosen file, so nothing was stored.
        Assert.False(manager.SaveSettings(ListConnectedFiles(manager), settings, False, True))
        Assert.Empty(CType(_folder.NewSettings()(OstToPstSettings.OSTToConvert.ToString).Value, StringCollection))
    End Sub
End Class
