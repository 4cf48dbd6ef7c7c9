Imports Microsoft.Office.Interop.Outlook
Imports Redemption
Imports Exception = System.Exception
Imports MAPIFolder = Microsoft.Office.Interop.Outlook.MAPIFolder
Imports System.Runtime.InteropServices
Imports System.Collections
Imports Microsoft.VisualBasic
Imports System
Imports JaldaRel.Log

''' <summary>
''' Adds backup PST file to Outlook
''' </summary>
''' <remarks></remarks>
Public Class PstFileAddToOutlookManager

    ''' <summary>
    ''' Creates new pst backup object
    ''' </summary>
    ''' <param name="fullNames">Entire path name for the PST file to be added to the Outlook</param>
    Public Shared Sub ConnectPst(ByVal fullNames As ArrayList)
        ' This overload always expands the folders after adding the files.
        ConnectPst(fullNames, True)
    End Sub
    ''' <summary>
    ''' Adds PST files to Outlook and optionally expands their folders
    ''' </summary>
    ''' <param name="fullNames">Entire path name for the PST file to be added to the Outlook</param>
    ''' <param name="expandConnectedFile"></param>
    ''' <remarks></remarks>
    Public Shared Sub ConnectPst(ByVal fullNames As ArrayList, ByVal expandConnectedFile As Boolean)

        Try
            Dim app As Microsoft.Office.Interop.Outlook.Application
            Dim inboxFolder As Microsoft.Office.Interop.Outlook.Folder
            Dim ns As Microsoft.Office.Interop.Outlook.NameSpace
            Dim expl As Explorer

            'add pst file to mapi
            Dim session As RDOSession = New RDOSession
            ' The PST files are attached through a separate Redemption session before any
            ' Outlook object is taken.
            session.Logon()

            Try
                For Each myFullName As String In fullNames
                    session.Stores.AddPSTStore(myFullName)
                Next

            Finally
                ' The session is logged off, its COM object is released, and a collection is
                ' forced, so that no reference to the session stays alive before Outlook is
                ' reached.
                session.Logoff()
                FTSyncCommon.ReleaseComObject(session)
            End Try
            GC.Collect()
            GC.WaitForPendingFinalizers()

            ' A running Outlook is attached to rather than starting a second one. Otherwise a
            ' new instance is created and an explorer is opened on the default inbox, so there
            ' is a window to activate.
            If Process.GetProcessesByName(Data.Consts.OutlookProcessName).Length > 0 Then

                app = Marshal.GetActiveObject(Data.Consts.OutlookObjectName)
                ns = app.GetNamespace(Data.Consts.OutlookObjectNameSpace)
                expl = app.ActiveExplorer

            Else
                'Outlook is not running so load it
                app = New Microsoft.Office.Interop.Outlook.Application
                ns = app.GetNamespace(Data.Consts.OutlookObjectNameSpace)
                inboxFolder = ns.GetDefaultFolder(Microsoft.Office.Interop.Outlook.OlDefaultFolders.olFolderInbox)
                expl = inboxFolder.GetExplorer()
            End If

            If expandConnectedFile Then
                ExpandAllFolders(app, ns)
            End If

            ' ActiveExplorer gives Nothing when Outlook runs with no open explorer window. In
            ' that case this call throws and the handler below logs it.
            expl.Activate()
            ns = Nothing

        Catch ex As Exception
            ' Every failure, including one inside AddPSTStore, is only logged. Callers get no
            ' error, and files later in the list are not added.
            FTLog.Error(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Zaslužen za expand foldera
    ''' </summary>
    ''' <param name="application"></param>
    ''' <param name="olNameSpace"></param>
    ''' <remarks></remarks>
    Private Shared Sub ExpandAllFolders(ByVal application As Microsoft.Office.Interop.Outlook.Application, ByVal olNameSpace As Microsoft.Office.Interop.Outlook.NameSpace)
        ' Any single folder or explorer failure is skipped silently.
        On Error Resume Next

        ' Always False, so the Else branch runs and every store in the namespace is walked
        ' recursively.
        Dim bExpandOnlyTopOne As Boolean = False

        ' Get the Deleted Items folder for use as a bound point   
        Dim PreviousFolder As MAPIFolder = application.ActiveExplorer.CurrentFolder

        If bExpandOnlyTopOne = True Then
            Dim DefaultDeletedItemFolder, TopLevelFolder As MAPIFolder
            Dim TopLevelFolderList As Folders

            DefaultDeletedItemFolder = olNameSpace.GetDefaultFolder(OlDefaultFolders.olFolderDeletedItems)

            TopLevelFolder = DefaultDeletedItemFolder.Parent
            TopLevelFolderList = TopLevelFolder.Folders
            LoopFolders(TopLevelFolderList, bExpandOnlyTopOne, application, olNameSpace)
        Else
            Dim mfList As Folders

            mfList = olNameSpace.Folders
            LoopFolders(mfList, True, application, olNameSpace)
        End If

        ' Puts the explorer back on the folder it showed before the loop switched it to each
        ' matching folder.
        application.ActiveExplorer.CurrentFolder = PreviousFolder

    End Sub


    Private Shared Sub LoopFolders(ByVal folders As Folders, ByVal bRecursive As Boolean, ByVal application As Microsoft.Office.Interop.Outlook.Application, ByVal olNameSpace As Microsoft.Office.Interop.Outlook.NameSpace)

        Dim mf As MAPIFolder

        For Each mf In folders

            ' Matching is by display name only. Any folder, in any store including the added
            ' PST files, whose name equals the default inbox's name is switched to.
            If mf.Name = olNameSpace.GetDefaultFolder(OlDefaultFolders.olFolderInbox).Name Then
                application.ActiveExplorer.CurrentFolder = mf
            End If

            If bRecursive = True Then
                If mf.Folders.Count > 0 Then
                    LoopFolders(mf.Folders, bRecursive, application, olNameSpace)
                End If
            End If
        Next

    End Sub

End Class
