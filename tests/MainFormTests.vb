''' <summary>
''' Each test drives MainForm as a user does, through the stand-ins in stubs/. The simulated unit
''' lives as long as the test run, so the tests run in the order written and Program Flash,
''' which changes the unit for good, comes last.
''' </summary>
<TestCaseOrderer("M4872AUpdate.Tests.InOrderWritten", "M4872AUpdate.Tests")>
Public Class MainFormTests
    Implements IDisposable

    Private ReadOnly form As New MainForm()
    Private ReadOnly answerer As New System.Windows.Forms.Timer With {.Interval = 50}
    Private ReadOnly dialogs As New List(Of String)

    Public Sub New()
        ' Every MsgBox the program raises is answered OK, as a user would, and its caption kept.
        AddHandler answerer.Tick,
            Sub()
                For Each dialog In Application.OpenForms.Cast(Of Form)().Where(Function(f) f IsNot form).ToList()
                    dialogs.Add(dialog.Text)
                    dialog.DialogResult = DialogResult.OK
                Next
            End Sub
        answerer.Start()
        form.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        answerer.Dispose()
        form.Dispose()
    End Sub

    Private Sub Link()
        form.combSrvrs.Text = DefaultIP
        form.cmdLink.PerformClick()
    End Sub

    <Fact>
    Public Sub StartShowsTheMainWindow()
        Assert.Equal("Firmware Update for Contoso Model  4872", form.txtModel.Text)
        Assert.Equal("Revised 04-06-2020", form.txtRev.Text)
        Assert.Contains(DefaultIP, form.combSrvrs.Items.Cast(Of String)())
        Assert.False(form.cmdLink.Enabled)
        Assert.False(form.cmdLdFlash.Enabled)
    End Sub

    <Fact>
    Public Sub FindServerListsTheUnit()
        form.cmdFindSrvrs.PerformClick()
        Assert.StartsWith("FindServers:  1 server found", form.txtResults.Text)
        Assert.Equal(DefaultIP, form.combSrvrs.Text)
        Assert.False(form.txtError.Visible)
    End Sub

    <Fact>
    Public Sub LinkShowsTheUnitAndOffersAnUpdateForOlderFirmware()
        Link()
        Assert.Equal("Contoso Instruments,4872,R-00.02,48721,190815" & vbCrLf & "Mac Address = 00204A304872   ", form.txtSvrResp.Text)
        Assert.StartsWith("Current firmware needs updating", form.txtResults.Text)
        Assert.True(form.cmdLdFlash.Enabled)
    End Sub

    <Fact>
    Public Sub LinkRefusesOtherAddressesAndNoServer()
        form.combSrvrs.Text = "10.1.2.3"
        form.cmdLink.PerformClick()
        Assert.Equal({"Wrong IP address to start update process"}, dialogs)
        Assert.Equal("", form.txtSvrResp.Text)
        Assert.False(form.cmdLdFlash.Enabled)

        form.combSrvrs.Text = ""
        form.cmdLink.PerformClick()
        Assert.Equal("No server selected - Select server and Retry", form.txtError.Text)
        Assert.True(form.txtError.Visible)
    End Sub

    <Fact>
    Public Sub HelpOpensTheHelpFile()
        form.cmdHelp.PerformClick()
    End Sub

    <Fact>
    Public Sub ExitWithUnsavedChangesOnlyWarns()
        form._configChangedFlag = 1
        form.cmdExit.PerformClick()
        Assert.StartsWith("UUT Configuration changed.  Press REBOOT to save changes", form.txtResults.Text)
        Assert.Equal(2, form._configChangedFlag)
    End Sub

    <Fact>
    Public Sub KeepAliveProbesTheOpenLink()
        form.combSrvrs.Text = DefaultIP
        form.Relink()
        Assert.NotEqual(0, form.budlink)
        ' A device link still open in udlink is closed before the new link is made.
        form.udlink = form.budlink
        form.Relink()
        Assert.Equal(0, form.udlink)
        Assert.NotEqual(0, form.budlink)
        ' The first tick only clears the flag that Relink set; the second probes the link.
        form.ErrorCode = 99
        form.Timer2.Interval = 50
        Dim deadline = Date.Now.AddSeconds(5)
        While form.ErrorCode = 99 And Date.Now < deadline
            Application.DoEvents()
            Thread.Sleep(10)
        End While
        Assert.Equal(0S, form.ErrorCode)
    End Sub

    <Fact>
    Public Sub ProgramFlashStopsWhenAnImageIsMissing()
        Dim here = Directory.GetCurrentDirectory()
        Dim empty = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName()))
        Link()
        Try
            Directory.SetCurrentDirectory(empty.FullName)
            form.cmdLdFlash.PerformClick()
        Finally
            Directory.SetCurrentDirectory(here)
            empty.Delete()
        End Try
        Assert.StartsWith("Boot Block Program Error", form.txtError.Text)
        Assert.Equal({"WARNING!", "ERROR!"}, dialogs)
        Assert.Equal(0S, form.UpdateState)
    End Sub

    <Fact>
    Public Sub ProgramFlashUpdatesTheUnitAndVerifiesIt()
        Link()
        form.cmdLdFlash.PerformClick()
        Assert.Equal("The unit has been reprogrammed and " & vbCrLf & "the IDN string has been updated and verified." & vbCrLf & "You may now exit this program.", form.txtResults.Text)
        Assert.False(form.txtError.Visible)
        ' The new revision and firmware date code, with the serial number and MAC address kept.
        Assert.Equal("Contoso Instruments,4872,00.02.03,48721,200227" & vbCrLf & "Mac Address = 00204A304872   ", form.txtSvrResp.Text)
    End Sub
End Class

Public Class InOrderWritten
    Implements ITestCaseOrderer

    Public Function OrderTestCases(Of TTestCase As ITestCase)(testCases As IEnumerable(Of TTestCase)) As IEnumerable(Of TTestCase) Implements ITestCaseOrderer.OrderTestCases
        Return testCases.OrderBy(Function(test) test.TestMethod.Method.ToRuntimeMethod().MetadataToken)
    End Function
End Class
