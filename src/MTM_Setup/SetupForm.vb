Namespace MTM_Setup
Public Class SetupForm
    Inherits Form

    Private WithEvents InstallButton As New Button With {.Text = "Install", .Dock = DockStyle.Bottom}

    Public Sub New()
        Text = "MTM Setup"
        ClientSize = New Size(320, 230)
        Controls.Add(New PictureBox With {.Image = My.Resources.MTM1, .Dock = DockStyle.Fill, .SizeMode = PictureBoxSizeMode.Zoom})
        Controls.Add(InstallButton)
    End Sub

    Private Sub InstallButton_Click(sender As Object, e As EventArgs) Handles InstallButton.Click
        Dim folder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "MTM")
        Install(folder)
        MessageBox.Show("MTM was installed in " & folder, Text)
    End Sub

    ''' <summary>
    ''' Writes MTM and its uninstaller into folder, unpacks Assets.zip and Tiles.zip there through the
    ''' shell (options 4 Or 16: no progress window, yes to all), deletes the zips and tells the shell
    ''' that associations changed.
    ''' </summary>
    Sub Install(folder As String)
        Directory.CreateDirectory(folder)
        SaveToDisk("MTM.exe", Path.Combine(folder, "MTM.exe"))
        SaveToDisk("Uninstall.exe", Path.Combine(folder, "Uninstall.exe"))
        Dim shell As Object = CreateObject("Shell.Application")
        Dim target As Shell32.Folder = shell.NameSpace(folder)
        For Each zipName As String In {"Assets.zip", "Tiles.zip"}
            Dim zipPath As String = Path.Combine(folder, zipName)
            SaveToDisk(zipName, zipPath)
            Dim zip As Shell32.Folder = shell.NameSpace(zipPath)
            target.CopyHere(zip.Items, 4 Or 16)
            File.Delete(zipPath)
        Next
        NotifyAssociationsChanged()
    End Sub
End Class
End Namespace
