Imports JaldaRel.PstBackup.Data.Enums

Public Class HelperTests
    ''' <summary>
    ''' Case is ignored when reading the extension, but a bare ".pst" with nothing before the dot
    ''' still yields Unknown.
    ''' </summary>
    <Fact>
    Public Sub GetOutlookFileType_ReadsTheExtensionIgnoringCase()
        Assert.Equal(OutlookFileType.Pst, ConnectedOstManager.GetOutlookFileType("Box.pst"))
        Assert.Equal(OutlookFileType.Ost, ConnectedOstManager.GetOutlookFileType("Box.OST"))
        Assert.Equal(OutlookFileType.Unknown, ConnectedOstManager.GetOutlookFileType("Box.txt"))
        Assert.Equal(OutlookFileType.Unknown, ConnectedOstManager.GetOutlookFileType(".pst"))
    End Sub

    ''' <summary>
    ''' A plain Object is not a COM object, yet the passed reference still comes back set to
    ''' Nothing.
    ''' </summary>
    <Fact>
    Public Sub ReleaseComObject_LeavesAnObjectThatIsNotComAndClearsTheReference()
        Dim reference As Object = New Object
        FTSyncCommon.ReleaseComObject(reference)
        Assert.Null(reference)
    End Sub

    ''' <summary>
    ''' Only the final extension is replaced, in lower case; the folder part "ost/" keeps its name
    ''' even though it matches the old extension.
    ''' </summary>
    <Fact>
    Public Sub ChangeFileNameExtension_ChangesOnlyTheExtension_InLowerCase()
        Assert.Equal("Mailbox.pst", ConnectedOstManager.ChangeFileNameExtension("Mailbox.OST", OutlookFileType.Pst))
        Assert.Equal("ost/Mailbox.pst", ConnectedOstManager.ChangeFileNameExtension("ost/Mailbox.ost", OutlookFileType.Pst))
    End Sub
End Class
