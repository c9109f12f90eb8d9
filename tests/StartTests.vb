<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class StartTests

    <Fact>
    Public Sub MainWindowOpensWithOnlyChangeOrbEnabled()
        ' Uses the My.Forms default instance, and Finally closes it even when an assertion fails,
        ' so no window is left open.
        Dim form = My.MyProject.Forms.Main
        form.Show()
        Try
            Assert.True(form.cmdChangeOrb.Enabled)
            Assert.False(form.cmdStartExplorer.Enabled)
            Assert.False(form.cmdCloseExplorer.Enabled)
            Assert.True(form.chbAutoClose.Checked)
        Finally
            form.Close()
        End Try
    End Sub
End Class
