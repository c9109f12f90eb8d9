Imports System
Public Class Main

    Private Sub obd_FileOk(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles obd.FileOk
        If imgOrbPreview.Image IsNot Nothing Then imgOrbPreview.Image.Dispose()
        imgOrbPreview.Image = System.Drawing.Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(obd.FileName)))
        imgOrbPreview.Image.Save("orb.bmp", System.Drawing.Imaging.ImageFormat.Bmp)
        ' Ownership and full control are needed before the shell file can be renamed.
        Shell("cmd.exe /c takeown /f C:\Windows\explorer.exe && icacls C:\Windows\explorer.exe /grant administrators:F", AppWinStyle.MinimizedFocus, True)
        ' The original is backed up once and kept, so a later run starts from it again.
        If Not IO.File.Exists("C:\Windows\explorer.old") Then Rename("C:\Windows\explorer.exe", "C:\Windows\explorer.old")
        ' The first pass reads the original and writes a new explorer.exe, and the next
        ' two edit that output in place, so the rename must come first. Each call waits, keeping
        ' the passes in order.
        Try
            Shell("r.exe -addoverwrite C:\Windows\explorer.old, C:\Windows\explorer.exe, orb.bmp, Bitmap, 6801,", AppWinStyle.MinimizedFocus, True)
            Shell("r.exe -addoverwrite C:\Windows\explorer.exe, C:\Windows\explorer.exe, orb.bmp, Bitmap, 6805,", AppWinStyle.MinimizedFocus, True)
            Shell("r.exe -addoverwrite C:\Windows\explorer.exe, C:\Windows\explorer.exe, orb.bmp, Bitmap, 6809,", AppWinStyle.MinimizedFocus, True)
        Catch ex As IO.FileNotFoundException
            ' Without the editor no new explorer.exe is written, which is put right below.
        End Try
        ' These deletes do not wait, so they may still be running after the handler moves on.
        Shell("cmd.exe /c del r.ini", AppWinStyle.MinimizedFocus)
        Shell("cmd.exe /c del r.log", AppWinStyle.MinimizedFocus)
        Shell("cmd.exe /c del orb.bmp", AppWinStyle.MinimizedFocus)
        ' When the editor wrote no new explorer.exe, the original goes back in place and the shell
        ' and the buttons stay as they are.
        If Not IO.File.Exists("C:\Windows\explorer.exe") Then
            Rename("C:\Windows\explorer.old", "C:\Windows\explorer.exe")
            Exit Sub
        End If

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
