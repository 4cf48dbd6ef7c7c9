' Gathers the services a backup run needs around the main synchronizer: it creates that
' synchronizer on first use, records its result when its SyncCompleted event fires, and offers
' helpers for progress values, COM release, logging setup, registry options, the activation code
' and activation errors. The settings field is Shared and each constructor overwrites it, so the
' Shared methods and all instances use the settings from the last instance built; an instance must
' exist before GetActivationCode or SetActivationError read them. oLib4Team must likewise be
' assigned before ActivationState is called.
Imports System.IO
Imports JaldaRel.Log, JaldaRel.Helpers, JaldaRel.SettingsProvider.Settings, JaldaRel.CustomUI
Imports JaldaRel.PstBackup.Data.Enums
Imports JaldaRel.PstBackup.Synchronization
Imports JaldaRel.Licensing.Wrapper

Public Class FTSyncCommon

#Region "Variable declarations"
    ''' <summary>
    ''' Left for other code to assign; while it is Nothing, ActivationState catches the resulting
    ''' exception and reports Disabled.
    ''' </summary>
    Public Shared oLib4Team As CLib4Team

    ''' <summary>
    ''' Set to True only in MainSynchronizer_SyncCompleted; nothing in this class sets it back to
    ''' False, so it stays True for any later run unless a caller clears it.
    ''' </summary>
    Public SyncResultRecieved As Boolean = False
    Public SyncStatus As FtSyncStatus
    Public SyncErrors As FTSyncErrors
    Public SyncScheduledResult As Boolean

    Private Shared ActivationError As ActivationErrorStatus

    Private _logFolder As String
    Private WithEvents _mainSynchronizer As FTMainSync

    Private Shared _settings As FTSettingsProvider
    Private ReadOnly _productShortName As String = String.Empty

    Public Shared ThreadSleepTime As Integer = 10
    Public Shared NoGC As Boolean = False
    Private Shared _startImmediately As Boolean = False
    Public Shared Synchronizing As Boolean = False

#End Region

    Public Sub New(ByVal productShortName As String, ByVal settings As FTSettingsProvider)
        _productShortName = productShortName
        _settings = settings
    End Sub

    Public Shared Property StartImmediately As Boolean
        Get
            Return _startImmediately
        End Get
        Set(ByVal value As Boolean)
            _startImmediately = value
        End Set
    End Property

    Public ReadOnly Property IsBusy As Boolean
        Get
            ' With no synchronizer created yet IsBusy is False, even if the Shared Synchronizing
            ' flag is still True.
            If _mainSynchronizer Is Nothing Then
                Return False
            End If
            Return Synchronizing
        End Get
    End Property

    Public Property MainSynchronizer As FTMainSync
        Get
            ' Created on first read, with this instance passed in; because the field is
            ' WithEvents, assigning it hooks SyncCompleted to the handler below, and the setter
            ' moves that hook to whatever object it stores.
            If _mainSynchronizer Is Nothing Then
                _mainSynchronizer = New FTMainSync(ProductShortName, Me, _settings)
            End If
            Return _mainSynchronizer
        End Get
        Set(ByVal value As FTMainSync)
            _mainSynchronizer = value
        End Set
    End Property

    ''' <summary>
    ''' Takes the outcome of a backup run.
    ''' </summary>
    Private Sub MainSynchronizer_SyncCompleted(ByVal result As JaldaRel.PstBackup.Data.Classes.ConvertResult, ByVal errors As FTSyncErrors) Handles _mainSynchronizer.SyncCompleted
        SyncStatus = result.SyncStatus
        SyncErrors = errors
        ' Reads FTMainSync's Shared scheduled flag, so it records whatever that flag holds when
        ' the event fires.
        SyncScheduledResult = FTMainSync._scheduledSync
        SyncResultRecieved = True
        Synchronizing = False
    End Sub

#Region "Helper methods"

    Private ReadOnly Property ProductShortName As String
        Get
            Return _productShortName
        End Get
    End Property

    Public Shared Sub ResetErrorCounter(ByRef counter As Integer)
        counter = 0
    End Sub

    Public Shared Function CalculateProgressBarValue(allItems As Long, processedItems As Long, startPosition As Integer, endPosition As Integer, ByRef lastPrgValue As Integer) As Boolean
        Try
            ' Returns True only when the bar should move forward. Example: start 10, end 60, 200
            ' items, 50 processed gives CInt(50 * 50 / 200) = CInt(12.5) = 12 (ties round to
            ' even), so a last value below 22 becomes 22. With more processed than total items it
            ' returns False; with zero items, 0 / 0 is NaN, CInt throws, and the catch logs it and
            ' returns False.
            If processedItems <= allItems Then
                Dim progressOffset As Integer = CInt((endPosition - startPosition) * processedItems / allItems)
                If lastPrgValue < startPosition + progressOffset Then
                    lastPrgValue = startPosition + progressOffset
                    Return True
                End If
            End If
        Catch ex As Exception
            FTLog.Error(ex.Message)
        End Try
        Return False
    End Function

    Public Shared Sub ReleaseComObject(ByRef reference As Object)
        Try
            If reference Is Nothing Then
                Exit Sub
            Else
                If System.Runtime.InteropServices.Marshal.IsComObject(reference) Then
                    ' Releases until the runtime wrapper's count reaches zero, so one call drops
                    ' every reference held through it; errors are swallowed and the Finally clears
                    ' the caller's variable, non-COM objects included.
                    Do While System.Runtime.InteropServices.Marshal.ReleaseComObject(reference) > 0
                    Loop
                End If
            End If
        Catch
        Finally
            reference = Nothing
        End Try
    End Sub

    Public Shared Sub PerformanceOutput(message As String)
        FTLog.Debug(message)
    End Sub


#End Region

#Region "Licensing"

    Public Shared Function GetActivationCode(Optional encrypted As Boolean = True) As String
        Try
            Dim actCode As String = String.Empty
            ' A missing or empty stored code yields an empty string; otherwise the code is
            ' returned encrypted unless the caller passes False.
            If Not String.IsNullOrEmpty(CType(_settings(OstToPstSettings.ActivationCode.ToString).Value, String)) Then
                If encrypted Then
                    actCode = FTEncryption.EncryptActCode(CType(_settings(OstToPstSettings.ActivationCode.ToString).Value, String))
                Else
                    actCode = CType(_settings(OstToPstSettings.ActivationCode.ToString).Value, String)
                End If
            End If
            Return actCode
        Catch ex As Exception
            FTLog.Error(ex.Message)
            Return String.Empty
        End Try
    End Function

    ''' <summary>
    ''' Stops counting at the limit taken from the FailuresLimit setting's DefaultValue, so the
    ''' counter never goes past it. errorText is not used here.
    ''' </summary>
    Public Sub IncreaseErrorCounter(ByRef errorCounter As Integer, errorText As String)
        Try
            ' Example: with a limit of 5, a counter at 4 becomes 5 and stays 5 on later calls. If
            ' DefaultValue cannot be converted, CInt throws and the counter is left unchanged.
            Dim errLimit As Integer = CInt(_settings(OstToPstSettings.FailuresLimit.ToString).DefaultValue)
            If errorCounter < errLimit Then
                errorCounter += 1
            Else
                Exit Sub
            End If
        Catch ex As Exception
            FTLog.Error(ex.Message)
        End Try
    End Sub

    Public Sub ConfigureLocalLog()
        ' Logs go to a fixed folder under the roaming application-data folder, then the product
        ' name and Logs, with the product name plus _Free as the log name.
        _logFolder = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "braveBex")
        _logFolder = Path.Combine(_logFolder, ProductShortName + "\Logs")
        FTLog.Configure(_logFolder, ProductShortName + "_Free")

        Try
            Dim iDebug As Integer = 0
            RegistryHelper.ReadRegistryValue(1, "Software\braveBex\" + ProductShortName, "DebugLog", iDebug)
            ' Only a DebugLog value of exactly 1 turns on debug logging; any registry failure is
            ' swallowed and leaves it off.
            If iDebug = 1 Then
                FTLog.ConfigureDebug(_logFolder)
            End If
        Catch
        End Try
    End Sub

    Public Sub ConfigureServerLog()
        FTLog.ConfigureServerListener(CType(_settings(OstToPstSettings.ClientID.ToString).Value, String), ProductShortName, False)
    End Sub

    Public Function UseIndexingThread() As Boolean

        Dim iIndThread As Integer = 1
        Try
            ' Defaults to True: when the value cannot be read or the read throws, indexing runs on
            ' its own thread; a value that is read but is not 1 returns False.
            If RegistryHelper.ReadRegistryValue(1, "Software\braveBex\" + ProductShortName, "IndexingThread", iIndThread) Then
                If iIndThread = 1 Then
                    Return True
                End If

                Return False
            End If
        Catch
        End Try

        Return True

    End Function

#End Region

#Region "Activation"

    Public Function ActivationState() As ActivationStatus
        Dim oRes As Integer = -100
        Try
            ' 0 maps to Activated, any positive value to Trial, -2 to TrialExpired, and every
            ' other negative value or an exception to Disabled.
            oRes = oLib4Team.GetRest()
            If oRes = 0 Then Return ActivationStatus.Activated
            If oRes > 0 Then Return ActivationStatus.Trial
            If oRes = -2 Then Return ActivationStatus.TrialExpired
            Return ActivationStatus.Disabled
        Catch ex As Exception
            FTLog.Error(ex.Message)
            Return ActivationStatus.Disabled
        End Try
    End Function

    Public Sub SetActivationError()
        SetActivationError(Nothing)
    End Sub

    ''' <summary>
    ''' ActivationError is shared, so once it holds TrialEnabled or WrongActivationCode, every
    ''' later call on any instance returns without logging.
    ''' </summary>
    Public Sub SetActivationError(message As String)
        Dim tmpString As String

        Try
            If ActivationError = ActivationErrorStatus.TrialEnabled Or ActivationError = ActivationErrorStatus.WrongActivationCode Then Exit Sub

            ' The server listener is set up with the current client ID before each server error is
            ' sent.
            ConfigureServerLog()

            If Not String.IsNullOrEmpty(message) Then
                ' Format with no arguments still parses the message, so braces in it throw; the
                ' catch then logs that and nothing is counted.
                tmpString = String.Format(message)
                FTLog.ServerError(tmpString, CType(_settings(OstToPstSettings.ClientID.ToString).Value, String), FTMainSync._scheduledSync)

                tmpString = String.Format(My.Resources.AllTexts.Errors_Act1, tmpString, GetInstallationID)
                FTLog.Error(tmpString)
                IncreaseErrorCounter(FTErrorCounter.Default.Activation, tmpString)
                FTErrorCounter.Default.Save()
            Else
                ' GetActivationErrorCode returns OperationOK, so the stored status never matches
                ' the early exit above and each call through this branch logs again, using the
                ' OperationOK text.
                ActivationError = GetActivationErrorCode()
                tmpString = GetActivationErrorDescription(ActivationError)
                tmpString = String.Format(My.Resources.AllTexts.Errors_Act2, tmpString)
                FTLog.ServerError(tmpString, CType(_settings(OstToPstSettings.ClientID.ToString).Value, String), FTMainSync._scheduledSync)

                tmpString = String.Format(My.Resources.AllTexts.Errors_Act1, tmpString, GetInstallationID)
                FTLog.Error(tmpString)
                IncreaseErrorCounter(FTErrorCounter.Default.Activation, tmpString)
                FTErrorCounter.Default.Save()
            End If
        Catch ex As Exception
            FTLog.Error(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Picks a text for the code, then wraps it with Errors_Act3 together with the numeric code; if
    ''' anything throws, whatever text was picked so far is returned.
    ''' </summary>
    Private Shared Function GetActivationErrorDescription(errorCode As ActivationErrorStatus) As String
        Dim code As Integer = errorCode
        Dim description As String = String.Empty
        Try
            Select Case errorCode
                Case ActivationErrorStatus.TrialExpired
                    description = My.Resources.AllTexts.Errors_ActErrCode1
                    Exit Select
                Case ActivationErrorStatus.ActivationLimitExceeded
                    description = My.Resources.AllTexts.Errors_ActErrCode2
                    Exit Select
                Case ActivationErrorStatus.NotInitializedError
                    description = My.Resources.AllTexts.Errors_ActErrCode3
                    Exit Select
                Case ActivationErrorStatus.OperationOK
                    description = My.Resources.AllTexts.Errors_ActErrCode4
                    Exit Select
                Case Else
                    description = My.Resources.AllTexts.Errors_ActErrCode5
                    Exit Select
            End Select
            description = String.Format(My.Resources.AllTexts.Errors_Act3, description, code)
        Catch
        End Try
        Return description
    End Function

    Private Shared Function GetActivationErrorCode() As ActivationErrorStatus
        Return ActivationErrorStatus.OperationOK
    End Function

    ''' <summary>
    ''' Reads the GUID registry value for this product; if the read throws, the exception is logged
    ''' and installationId is returned as it stands.
    ''' </summary>
    Private Function GetInstallationID() As String
        Dim installationId As String = String.Empty
        Try
            RegistryHelper.ReadRegistryValue(1, "Software\braveBex\" + ProductShortName, "GUID", installationId)
            Return installationId
        Catch ex As Exception
            FTLog.Error(ex.Message)
            Return installationId
        End Try
    End Function

#End Region

End Class
