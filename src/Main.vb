Imports System
Public Class Main

    Private Sub ood_FileOk(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles obd.FileOk
        imgOrbPreview.Image = System.Drawing.Image.FromFile(obd.FileName)
        imgOrbPreview.Image.Save("orb.bmp", System.Drawing.Imaging.ImageFormat.Bmp)
        ' Ownership and full control are needed before the shell file can be renamed.
        Shell("cmd.exe /c takeown /f C:\Windows\explorer.exe && icacls C:\Windows\explorer.exe /grant administrators:F", AppWinStyle.MinimizedFocus, True)
        Rename("C:\Windows\explorer.exe", "C:\Windows\explorer.old")
        ' The first pass reads the renamed original and writes a new explorer.exe, and the next
        ' two edit that output in place, so the rename must come first. Each call waits, keeping
        ' the passes in order.
        Shell("r.exe -addoverwrite C:\Windows\explorer.old, C:\Windows\explorer.exe, orb.bmp, Bitmap, 6801,", AppWinStyle.MinimizedFocus, True)
        Shell("r.exe -addoverwrite C:\Windows\explorer.exe, C:\Windows\explorer.exe, orb.bmp, Bitmap, 6805,", AppWinStyle.MinimizedFocus, True)
        Shell("r.exe -addoverwrite C:\Windows\explorer.exe, C:\Windows\explorer.exe, orb.bmp, Bitmap, 6809,", AppWinStyle.MinimizedFocus, True)
        ' These deletes do not wait, so they may still be running after the handler moves on.
        Shell("cmd.exe /c del r.ini", AppWinStyle.MinimizedFocus)
        Shell("cmd.exe /c del r.log", AppWinStyle.MinimizedFocus)
        Shell("cmd.exe /c del orb.bmp", AppWinStyle.MinimizedFocus)

        ' Only the next valid step stays enabled: start after the shell is killed, close
        ' otherwise.
        If (Me.chbAutoClose.Checked) Then
            Shell("taskkill /f /im explorer.exe", AppWinStyle.MinimizedFocus)
            Me.cmdStartExplorer.Enabled = True
            Me.cmdCloseExplorer.Enabled = False
            Me.cmdChangeOrb.Enabled = False
        Else
            Me.cmdStartExplorer.Enabled = False
            Me.cmdCloseExplorer.Enabled = True
            Me.cmdChangeOrb.Enabled = False

        End If

    End Sub


    Private Sub cmdChangeOrb_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdChangeOrb.Click
        ' Rename fails if explorer.old already exists, so any earlier backup is removed before a
        ' new run.
        Shell("cmd.exe /c del C:\Windows\explorer.old", AppWinStyle.MinimizedFocus)
        obd.ShowDialog()
    End Sub

    Private Sub cmdCloseExplorer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCloseExplorer.Click
        Shell("taskkill /f /im explorer.exe", AppWinStyle.MinimizedFocus)
        Me.cmdStartExplorer.Enabled = True
        Me.cmdCloseExplorer.Enabled = False
        Me.cmdChangeOrb.Enabled = False

    End Sub

    Private Sub cmdStartExplorer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStartExplorer.Click
        Shell("explorer.exe", AppWinStyle.MinimizedFocus)
        Me.cmdStartExplorer.Enabled = False
        Me.cmdCloseExplorer.Enabled = False
        Me.cmdChangeOrb.Enabled = True

    End Sub

    Private Sub Main_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.cmdStartExplorer.Enabled = False
        Me.cmdCloseExplorer.Enabled = False
        Me.cmdChangeOrb.Enabled = True


    End Sub
End Class
