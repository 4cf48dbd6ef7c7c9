' Builds and saves the options for converting connected Outlook data files: a daily start time, a
' sync interval, and the list of .ost stores chosen for conversion. InitScheduler fills the two
' schedule combo boxes from the stored SyncStartTime and SyncInterval settings, and SaveSettings
' maps their selected indexes back to hours and a military time string.
' GetConnectedOstFilesStoreList reads the profile stores, and GetFoldersList turns them into
' check-box list items. SaveSettings later reads those items back through their Tag and
' ToolTipText. The instance keeps ItemsForConvert and the settings collection OSTToConvert in
' step, and FilesToConvert is the entry type stored in that list.
Imports System.ComponentModel
Imports System.Drawing
Imports System.IO
Imports System.Windows.Forms
Imports JaldaRel.CustomUI
Imports JaldaRel.Helpers
Imports JaldaRel.Log
Imports JaldaRel.PstBackup.Data
Imports JaldaRel.SettingsProvider.Settings
Imports JaldaRel.PstBackup.Data.Enums
Imports JaldaRel.StoreProvider.FTStoreAgent

Public Class ConnectedOstManager
    ''' <summary>
    ''' Replaced by a new instance on each GetFoldersList call and exposed through FilterManager, so
    ''' it is Nothing until that method has run.
    ''' </summary>
    Private _filterManager As FolderFilterManager
    ''' <summary>
    ''' Reused across GetFoldersList calls: the same list object is cleared and refilled rather than
    ''' replaced.
    ''' </summary>
    Private _listViewItems As List(Of ListViewItemEx)

    ''' <summary>
    ''' The given list is what GetFoldersList checks to decide which stores start checked, and what
    ''' SaveSettings rebuilds. If it is Nothing, GetFoldersList creates an empty one when the first
    ''' store is processed.
    ''' </summary>
    Sub New(ByVal itemsForConvert As SourceFilesList)
        Me._itemsForConvert = itemsForConvert
    End Sub

    Public ReadOnly Property FilterManager() As FolderFilterManager
        Get
            Return _filterManager
        End Get
    End Property


    ''' <summary>
    ''' Keyed by full file path: GetFoldersList looks up connected paths in it, and SaveSettings
    ''' indexes it by an item's ToolTipText.
    ''' </summary>
    Private _itemsForConvert As SourceFilesList

    Public ReadOnly Property ItemsForConvert() As SourceFilesList
        Get
            Return Me._itemsForConvert
        End Get
    End Property

    ''' <summary>
    ''' Creates an empty list on first read, so callers never get Nothing, even before
    ''' GetFoldersList has run.
    ''' </summary>
    Public Property ListViewItems() As List(Of ListViewItemEx)
        Get
            If Me._listViewItems Is Nothing Then
                Me._listViewItems = New List(Of ListViewItemEx)
            End If
            Return Me._listViewItems
        End Get
        Set(ByVal value As List(Of ListViewItemEx))
            Me._listViewItems = value
        End Set
    End Property

    ''' <summary>
    ''' Compares only the last three characters, ignoring case, with the enum names. For example,
    ''' "Archive.OST" gives "OST" and so ost. Null, empty or names of four characters or fewer give
    ''' Unknown.
    ''' </summary>
    Public Shared Function GetOutlookFileType(ByVal fileName As String) As OutlookFileType
        If Not String.IsNullOrEmpty(fileName) AndAlso fileName.Length > 4 Then
            Dim extension As String = fileName.Substring(fileName.Length - 3, 3)
            If String.Compare(extension, OutlookFileType.pst.ToString(), True) = 0 Then
                Return OutlookFileType.pst
            ElseIf String.Compare(extension, OutlookFileType.ost.ToString(), True) = 0 Then
                Return OutlookFileType.ost
            End If

        End If
        Return OutlookFileType.Unknown
    End Function

    ''' <summary>
    ''' Path.ChangeExtension gets the lower-cased enum name, so "C:\mail\a.ost" with pst becomes
    ''' "C:\mail\a.pst".
    ''' </summary>
    Public Shared Function ChangeFileNameExtension(ByVal fileName As String, ByVal changeToType As OutlookFileType) As String
        Return System.IO.Path.ChangeExtension(fileName, changeToType.ToString().ToLower())

    End Function

#Region "Connected OSTs functions"

    ''' <summary>
    ''' Fills the daily-time box with an empty entry followed by 24 hourly entries from midnight,
    ''' and the interval box with six fixed entries. It then selects the stored values, adding a
    ''' custom entry when a stored value is not among them.
    ''' </summary>
    Public Shared Sub InitScheduler(ByRef drpStartConversionDaily As ComboBox, ByRef drpStartConversionTime As ComboBox, ByVal settings As FTSettingsProvider)
        Dim timeFormat As String = SystemTime.GetSystemTimeFormat(SystemTime.TimeFormat.HHmm)
        ' Hourly entries start at midnight; the loop adds one hour 24 times, giving 00:00 to 23:00
        ' in the system time format.
        Dim time As DateTime = DateTime.Parse("12:00 AM")

        Try
            drpStartConversionDaily.Items.Clear()
            ' The leading empty entry stands for "no daily time"; it is selected further down when
            ' no stored time is found.
            drpStartConversionDaily.Items.Add(String.Empty)
            For i As Integer = 0 To 23

                drpStartConversionDaily.Items.Add(time.ToString(timeFormat))
                time = time.AddHours(1)
            Next

        Catch ex As Exception
            FTLog.Error(My.Resources.AllTexts.Errors_Opt1)
        End Try

        Dim myTime As New DateTime()
        ' A stored time is used only when it is non-empty and the setting is no longer at its
        ' default. Otherwise myTime stays at the default DateTime, whose year is 1.
        If Not String.IsNullOrEmpty(CType(settings(OstToPstSettings.SyncStartTime.ToString()).Value, String)) And _
            (Not settings(OstToPstSettings.SyncStartTime.ToString()).IsDefault) Then
            ' Accepts either a normal time string or, failing that, the military form that
            ' SaveSettings writes through ToMilitaryStringTime.
            If Not DateTime.TryParse(CType(settings(OstToPstSettings.SyncStartTime.ToString()).Value, String), myTime) Then
                Try
                    myTime = SystemTime.ParseMilitaryTime(CType(settings(OstToPstSettings.SyncStartTime.ToString()).Value, String))

                Catch ex As Exception
                    ' myTime is not defined - we can not retreive stored date-time, so nor time to convert files daily
                    ' so - let user set again
                    FTLog.Error(My.Resources.AllTexts.Errors_ParseMilitaryErr)

                End Try
            End If
        End If

        ' Parsing a time-only string yields today's date, so a year after 2000 marks a
        ' successfully read time, while the unset default (year 1) falls to the else branch.
        If myTime.Year > 2000 Then  ' daily time is initialized
            ' Only whole hours can match one of the 24 hourly entries. If a whole hour finds no
            ' match, nothing is selected.
            If myTime.Minute = 0 Then  ' check if time in list

                ' Items are compared by reformatting both sides with the same format, so
                ' differences in how the entries parse do not matter. The empty first entry fails
                ' TryParse and is skipped.
                For Each time1 As Object In drpStartConversionDaily.Items
                    Dim dailyTime As DateTime
                    If DateTime.TryParse(time1.ToString(), dailyTime) Then
                        If dailyTime.ToString(timeFormat) = myTime.ToString(timeFormat) Then
                            drpStartConversionDaily.SelectedItem = time1
                            Exit For
                        End If
                    End If
                Next

            Else ' time not found... then add it as custom item
                ' Minutes other than zero, such as 07:30, get an extra custom entry that is
                ' appended and selected.
                Dim customItemTime As String = My.Resources.AllTexts.Schedule_CustomItem + " " + myTime.ToString(timeFormat)
                drpStartConversionDaily.Items.Add(customItemTime)
                drpStartConversionDaily.SelectedItem = customItemTime
            End If
        Else
            drpStartConversionDaily.SelectedItem = String.Empty
        End If

        drpStartConversionTime.Items.Clear()
        drpStartConversionTime.Items.Add(My.Resources.AllTexts.Schedule_SyncIntervalManual)
        drpStartConversionTime.Items.Add(My.Resources.AllTexts.Schedule_SyncIntervalHour)
        drpStartConversionTime.Items.Add(String.Format(My.Resources.AllTexts.Schedule_SyncIntervalHours, 4.ToString()))
        drpStartConversionTime.Items.Add(String.Format(My.Resources.AllTexts.Schedule_SyncIntervalHours, 12.ToString()))
        drpStartConversionTime.Items.Add(My.Resources.AllTexts.Schedule_SyncIntervalDay)
        drpStartConversionTime.Items.Add(String.Format(My.Resources.AllTexts.Schedule_SyncIntervalDays, 3.ToString()))

        ' Maps stored hours to indexes 0 to 5 (0, 1, 4, 12, 24, 72); SaveSettings applies the
        ' reverse mapping, so the two tables must stay in the same order.
        Select Case CInt(settings(OstToPstSettings.SyncInterval.ToString()).Value)
            Case 0
                drpStartConversionTime.SelectedIndex = 0
            Case 1
                drpStartConversionTime.SelectedIndex = 1
            Case 4
                drpStartConversionTime.SelectedIndex = 2
            Case 12
                drpStartConversionTime.SelectedIndex = 3
            Case 24
                drpStartConversionTime.SelectedIndex = 4
            Case 72
                drpStartConversionTime.SelectedIndex = 5

            Case Else ' define default for custom value
                Try

                    ' A custom value that is not a multiple of 24 is shown in hours; for example,
                    ' 36 gives 36 Mod 24 = 12, which is above zero, so an hours label with 36 is
                    ' added.
                    If CInt(settings(OstToPstSettings.SyncInterval.ToString()).Value) Mod 24 > 0 Then
                        drpStartConversionTime.Items.Add(My.Resources.AllTexts.Schedule_CustomItem + " " + String.Format(My.Resources.AllTexts.Schedule_SyncIntervalHours, CInt(settings(OstToPstSettings.SyncInterval.ToString()).Value).ToString()))
                    Else
                        ' Whole days are shown in days; for example, 48 \ 24 = 2 gives a days
                        ' label with 2, and exactly 24 cannot reach here because Case 24 catches
                        ' it.
                        Dim daysNo As Integer = CInt(settings(OstToPstSettings.SyncInterval.ToString()).Value) \ 24
                        ' multiply of days
                        If daysNo = 1 Then
                            drpStartConversionTime.Items.Add(My.Resources.AllTexts.Schedule_CustomItem + " " + My.Resources.AllTexts.Schedule_SyncIntervalDay)
                        Else
                            drpStartConversionTime.Items.Add(My.Resources.AllTexts.Schedule_CustomItem + " " + String.Format(My.Resources.AllTexts.Schedule_SyncIntervalDays, daysNo.ToString()))

                        End If

                    End If
                    ' set custom value index
                    drpStartConversionTime.Tag = settings(OstToPstSettings.SyncInterval.ToString()).Value
                    ' The custom entry is always the seventh item, at index 6. The raw hours are
                    ' kept in Tag because the label text is not parsed back.
                    drpStartConversionTime.SelectedIndex = 6
                Catch ex As Exception
                    FTLog.Error(ex.Message)
                End Try

        End Select

    End Sub

    ''' <summary>
    ''' Returns the profile's PST/OST stores as reported by the store agent, with skipNonLocalPst
    ''' passed straight through.
    ''' </summary>
    Public Function GetConnectedOstFilesStoreList(ByVal destinationPath As String, ByVal skipNonLocalPst As Boolean) As List(Of PstStore)

        Dim pstStores As List(Of PstStore) = New List(Of PstStore)
        Dim storeAgent As JaldaRel.StoreProvider.FTStoreAgent = New JaldaRel.StoreProvider.FTStoreAgent()
        Try
            pstStores = storeAgent.GetPSTProfileStores(skipNonLocalPst)
        Finally
            ' Disposed in Finally so the agent is released even if reading the stores throws; an
            ' exception still propagates to the caller.
            storeAgent.Dispose()
        End Try
        storeAgent = Nothing

        Try
            ' Unless NoGC is set, runs a full collection and waits for pending finalizers before
            ' returning. Any exception from this is swallowed.
            If Not FTSyncCommon.NoGC Then
                GC.Collect()
                GC.WaitForPendingFinalizers()
            End If

        Catch
        End Try

        Return pstStores

    End Function

    ''' <summary>
    ''' Loads the folder filters from settingsFolder and returns one list item per .ost store,
    ''' with a checkbox, a path text and a filter button.
    ''' </summary>
    Public Function GetFoldersList(ByVal pstStores As List(Of PstStore), ByVal settingsFolder As String, ByVal foldersListIn As String, ByVal dots1 As Bitmap) As List(Of ListViewItemEx)

        ' Filters are reloaded from settingsFolder on every call, so FilterManager reflects the
        ' most recent folder passed in.
        _filterManager = New FolderFilterManager(settingsFolder)
        '' LOADING FILTERS - for skip specific folders from processing

        If Me._listViewItems Is Nothing Then
            Me._listViewItems = New List(Of ListViewItemEx)
        Else
            _listViewItems.Clear()
        End If

        For Each pstStore As PstStore In pstStores

            If _itemsForConvert Is Nothing Then _itemsForConvert = New SourceFilesList()
            Dim OstFullPath As String = Path.GetFileName(pstStore.Path) + " " + foldersListIn + " " + Path.GetDirectoryName(pstStore.Path)

            Dim OstChk As New CheckBox()
            OstChk.ThreeState = True
            OstChk.Text = pstStore.Name
            ' Starting state: Unchecked if the path is not connected, Checked if connected without
            ' a filter, and Indeterminate if connected with a folder filter on. SaveSettings
            ' treats the last two alike.
            If _itemsForConvert.GetConnectedFiles.Contains(pstStore.Path) Then

                If _filterManager.IsFilterOn(pstStore.Path) Then
                    OstChk.CheckState = CheckState.Indeterminate
                Else
                    OstChk.CheckState = CheckState.Checked
                End If

            End If

            If (ClientSystem.IsWinVistaOrHigher) Then
                OstChk.AutoEllipsis = True
            Else : OstChk.AutoEllipsis = False
            End If

            OstChk.UseCompatibleTextRendering = True


            Dim listViewItem As New ListViewItemEx(OstChk)

            ' Rebuilding the path from its directory and file name gives the key SaveSettings
            ' later uses to look the item up in ItemsForConvert.
            Dim itemFullPath As String = Path.Combine(Path.GetDirectoryName(pstStore.Path), Path.GetFileName(pstStore.Path))

            ' The PstStore in Tag is where SaveSettings reads the path it stores, so both Tag and
            ' ToolTipText must be set on every item.
            listViewItem.Tag = pstStore
            listViewItem.ToolTipText = itemFullPath
            listViewItem.SubItems.Add(OstFullPath)


            Dim btn As New Button()
            btn.Text = String.Empty
            btn.Image = dots1
            btn.UseVisualStyleBackColor = True
            btn.TextAlign = ContentAlignment.MiddleCenter
            listViewItem.SubItems.Add(btn)


            ' Items are built for every store, but only paths ending in "ost" are added to the
            ' returned list.
            If GetOutlookFileType(pstStore.Path) = OutlookFileType.ost Then
                _listViewItems.Add(listViewItem)
            End If

        Next

        Return _listViewItems

    End Function

    ''' <summary>
    ''' Passes no combo boxes, so no interval or daily time is read: the interval stays 0 and the
    ''' daily time empty. The caller's setSyncInterval then decides whether those values are
    ''' written.
    ''' </summary>
    Public Function SaveSettings(ByRef foldersList As ListViewEx, ByRef settings As FTSettingsProvider, ByVal optionsLoaderIsBusy As Boolean, _
                                 ByRef setSyncInterval As Boolean) As Boolean

        Return Me.SaveSettings(Nothing, Nothing, foldersList, settings, optionsLoaderIsBusy, setSyncInterval)

    End Function

    ''' <summary>
    ''' Returns False only when the folder list has items, the loader is idle and none is checked or
    ''' indeterminate; in that case nothing is saved. Otherwise it saves and returns True, even
    ''' after a logged error. setSyncInterval is also an output, set to True when a changed schedule
    ''' should be applied.
    ''' </summary>
    Public Function SaveSettings(ByVal drpStartConversionDaily As ComboBox, ByVal drpStartConversionTime As ComboBox, ByRef foldersList As ListViewEx, ByRef settings As FTSettingsProvider, ByVal optionsLoaderIsBusy As Boolean, _
                                 ByRef setSyncInterval As Boolean) As Boolean

        Try
            Dim conversionIntervalHours As Integer
            Dim scheduleChanged As Boolean

            Dim dailyTime As String = String.Empty
            Dim dailyStringTime As String

            If drpStartConversionTime IsNot Nothing Then
                ' Reverse of InitScheduler's index table. Index 6 and no selection (-1) both fall
                ' to Case Else and use the hours in Tag.
                Select Case drpStartConversionTime.SelectedIndex

                    Case 0
                        conversionIntervalHours = 0
                    Case 1
                        conversionIntervalHours = 1
                    Case 2
                        conversionIntervalHours = 4
                    Case 3
                        conversionIntervalHours = 12
                    Case 4
                        conversionIntervalHours = 24

                        ' Daily and three-day intervals also take the selected daily time, which
                        ' is turned into a military time string for storage. The empty entry
                        ' stores an empty string.
                        Try
                            If drpStartConversionDaily.SelectedItem IsNot Nothing Then
                                dailyStringTime = drpStartConversionDaily.SelectedItem.ToString()
                            Else
                                dailyStringTime = String.Empty
                            End If

                            If Not String.IsNullOrEmpty(dailyStringTime) Then
                                dailyTime = SystemTime.ToMilitaryStringTime(dailyStringTime)
                            Else : dailyTime = String.Empty

                            End If

                        Catch ex As Exception
                            FTLog.Error(My.Resources.AllTexts.Errors_Opt2)
                        End Try

                    Case 5
                        conversionIntervalHours = 72

                        Try
                            If drpStartConversionDaily.SelectedItem IsNot Nothing Then
                                dailyStringTime = drpStartConversionDaily.SelectedItem.ToString()
                            Else
                                dailyStringTime = String.Empty
                            End If

                            If Not String.IsNullOrEmpty(dailyStringTime) Then
                                dailyTime = SystemTime.ToMilitaryStringTime(dailyStringTime)
                            Else : dailyTime = String.Empty

                            End If

                        Catch ex As Exception
                            FTLog.Error(My.Resources.AllTexts.Errors_Opt2)
                        End Try

                    Case Else ' Hours index defined in Tag
                        Try
                            If drpStartConversionTime.Tag IsNot Nothing Then
                                conversionIntervalHours = CInt(drpStartConversionTime.Tag)

                                ' check if value is in days... - and define daily schedule time
                                If conversionIntervalHours Mod 24 = 0 Then
                                    If drpStartConversionDaily.SelectedItem IsNot Nothing Then
                                        dailyStringTime = drpStartConversionDaily.SelectedItem.ToString()
                                    Else
                                        dailyStringTime = String.Empty
                                    End If

                                    If Not String.IsNullOrEmpty(dailyStringTime) Then
                                        dailyTime = SystemTime.ToMilitaryStringTime(dailyStringTime)
                                    Else : dailyTime = String.Empty
                                    End If
                                End If

                            End If
                        Catch ex As Exception
                            FTLog.Error(My.Resources.AllTexts.Errors_Opt2)
                        End Try


                End Select
            End If


            Try
                ' Skipped while options are still loading, so a half-filled list cannot overwrite
                ' the stored selection.
                If Not optionsLoaderIsBusy AndAlso foldersList.Items.Count > 0 _
                Then
                    Dim filesSelected As Integer = 0
                    Dim fileChecked As SourceFilesList = New SourceFilesList()

                    For Each listItem As ListViewItemEx In foldersList.Items

                        Dim chkBox1 As CheckBox = foldersList.FindEmbeddedControl(listItem, GetType(CheckBox))
                        If chkBox1 IsNot Nothing AndAlso (chkBox1.CheckState = CheckState.Checked Or chkBox1.CheckState = CheckState.Indeterminate) Then

                            filesSelected += 1

                            Dim compareKey As String = listItem.ToolTipText
                            If _itemsForConvert.Contains(compareKey) Then
                                fileChecked.Add(_itemsForConvert(compareKey))
                            End If

                        End If

                    Next

                    ' The selection is rebuilt from scratch: both the settings collection and
                    ' ItemsForConvert are cleared, and then every checked or indeterminate path is
                    ' re-added once.
                    If filesSelected > 0 Then
                        CType(settings(OstToPstSettings.OSTToConvert.ToString()).Value, System.Collections.Specialized.StringCollection).Clear()
                        Me.ItemsForConvert.Clear()

                        For Each listItem As ListViewItemEx In foldersList.Items

                            Dim chkBox1 As CheckBox = foldersList.FindEmbeddedControl(listItem, GetType(CheckBox))
                            If chkBox1 IsNot Nothing Then

                                Dim ostEx As String
                                ' Items whose Tag is not a PstStore leave ostEx as Nothing and are
                                ' passed over by the IsNullOrEmpty test.
                                If TypeOf listItem.Tag Is PstStore Then
                                    Dim pstStore As PstStore = CType(listItem.Tag, PstStore)
                                    ostEx = pstStore.Path
                                End If

                                If Not String.IsNullOrEmpty(ostEx) Then


                                    If chkBox1.CheckState = CheckState.Checked Or chkBox1.CheckState = CheckState.Indeterminate Then
                                        ' The Contains check keeps a path from being added twice
                                        ' when several list items share it.
                                        If Not CType(settings(OstToPstSettings.OSTToConvert.ToString()).Value, System.Collections.Specialized.StringCollection).Contains(ostEx) Then
                                            Me.ItemsForConvert.Add(New FilesToConvert(chkBox1.Text, System.IO.Path.GetFileName(ostEx), ostEx))
                                            CType(settings(OstToPstSettings.OSTToConvert.ToString()).Value, System.Collections.Specialized.StringCollection).Add(ostEx)  ' backup
                                        End If

                                    Else
                                        If CType(settings(OstToPstSettings.OSTToConvert.ToString()).Value, System.Collections.Specialized.StringCollection).Contains(ostEx) Then
                                            Me.ItemsForConvert.GetConnectedFiles.Remove(ostEx) ' main
                                            CType(settings(OstToPstSettings.OSTToConvert.ToString()).Value, System.Collections.Specialized.StringCollection).Remove(ostEx) ' backup
                                        End If
                                    End If

                                End If 'If Not String.IsNullOrEmpty(ostEx) Then


                            End If 'If chkBox1 IsNot Nothing Then


                        Next
                        ' Marks the store list as changed by the user so the Save call below
                        ' treats it as such.
                        settings(OstToPstSettings.OSTToConvert.ToString()).IsUserModified = True

                    Else
                        Return False
                    End If


                    fileChecked = Nothing

                End If

            Catch ex As Exception
                FTLog.Error(My.Resources.AllTexts.Errors_Opt3)
            End Try

            Dim currentSyncInterval As Integer = CInt(settings(OstToPstSettings.SyncInterval.ToString()).Value)

            ' The interval is written when it differs from the stored value or when the setting is
            ' still at its default, so a first save always records it.
            If setSyncInterval AndAlso (Not (currentSyncInterval = conversionIntervalHours) Or settings(OstToPstSettings.SyncInterval.ToString()).IsDefault) Then
                settings(OstToPstSettings.SyncInterval.ToString()).Value = conversionIntervalHours
                scheduleChanged = True
            End If


            Dim currentDailyTime As String = CType(settings(OstToPstSettings.SyncStartTime.ToString()).Value, String)
            ' A changed daily time is stored and the setting is taken off its default. An
            ' unchanged time at its default is blanked, so InitScheduler ignores it on the next
            ' load.
            If setSyncInterval AndAlso Not currentDailyTime.Equals(dailyTime) Then
                settings(OstToPstSettings.SyncStartTime.ToString()).Value = dailyTime
                settings(OstToPstSettings.SyncStartTime.ToString()).IsDefault = False
                scheduleChanged = True
            Else
                If settings(OstToPstSettings.SyncStartTime.ToString()).IsDefault Then
                    settings(OstToPstSettings.SyncStartTime.ToString()).Value = String.Empty

                End If
            End If

            ' save all folders settings
            settings.Save()


            ' Reports the schedule as needing to be applied only if a converting extension is set
            ' and the interval or time changed; otherwise the caller's value is left as it was.
            If Not String.IsNullOrEmpty(CType(settings(OstToPstSettings.ConvertingExtension.ToString()).Value, String)) And scheduleChanged Then
                setSyncInterval = True
            End If
        Catch ex As Exception
            FTLog.Error(String.Format(My.Resources.AllTexts.Errors_Opt4, ex.Message))

        End Try

        Return True

    End Function

#End Region

End Class



''' <summary>
''' One entry in the conversion list: display name, bare file name and full path. New entries start
''' connected and at 0 percent.
''' </summary>
Public Class FilesToConvert
    Private _ItemName As String
    Private _FileName As String
    Private _FileFullPath As String
    Private _IsConnected As Boolean
    ''' <summary>
    ''' A Byte limits the value to 0 through 255.
    ''' </summary>
    Private _percentage As Byte

    Public Property ItemName() As String
        Get
            Return _ItemName
        End Get
        Set(ByVal value As String)
            _ItemName = value
        End Set
    End Property
    Public Property FileName() As String
        Get
            Return _FileName
        End Get
        Set(ByVal value As String)
            _FileName = value
        End Set
    End Property
    Public Property FileFullPath() As String
        Get
            Return _FileFullPath
        End Get
        Set(ByVal value As String)
            _FileFullPath = value
        End Set
    End Property
    Public Property IsConnected() As Boolean
        Get
            Return _IsConnected
        End Get
        Set(ByVal value As Boolean)
            _IsConnected = value
        End Set
    End Property

    ''' <summary>
    ''' SaveSettings passes the check-box text, the file name from Path.GetFileName and the full
    ''' store path.
    ''' </summary>
    Sub New(ByVal itemName As String, ByVal fileName As String, ByVal fullPath As String)
        Me.ItemName = itemName
        Me.FileName = fileName
        Me.FileFullPath = fullPath
        _percentage = 0
        Me.IsConnected = True
    End Sub

    Public Property PercentageValue() As Byte
        Get
            Return _percentage
        End Get
        Set(ByVal value As Byte)
            _percentage = value
        End Set
    End Property
End Class
