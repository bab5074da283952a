Imports M4872_AUpdate

Public Class MainFormTests
    Implements IDisposable

    Private ReadOnly form As New MainForm()

    Public Sub New()
        form.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Dispose()
    End Sub

    <Fact>
    Public Sub StartShowsTheMainWindow()
        Assert.Equal("Firmware Update for Contoso Model  4872", form.txtModel.Text)
        Assert.Equal("Revised 04-06-2020", form.txtRev.Text)
        Assert.Contains(DefaultIP, form.combSrvrs.Items.Cast(Of String)())
        Assert.False(form.cmdLink.Enabled)
        Assert.False(form.cmdLdFlash.Enabled)
    End Sub
End Class
