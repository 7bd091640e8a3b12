Namespace MTM_Setup

    ''' <summary>Makes the main form as My.Application does at the start.</summary>
    Friend Class StartedApplication
        Inherits My.MyApplication

        ''' <summary>
        ''' Runs the generated OnCreateMainForm, which sets MainForm, so a test gets the startup
        ''' form without starting a message loop.
        ''' </summary>
        Function CreateMainForm() As Form
            OnCreateMainForm()
            Return MainForm
        End Function
    End Class

    Public Class SetupTests

        ''' <summary>
        ''' Returns a unique path under the temp folder without creating it; Install creates it, and
        ''' the SaveToDisk test creates it itself.
        ''' </summary>
        Private Shared Function NewFolder() As String
            Return Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        End Function

        <Fact>
        Sub StartOpensSetupWindowWithPictureAndInstallButton()
            Dim form As Form = New StartedApplication().CreateMainForm()
            Assert.IsType(Of SetupForm)(form)
            ' Single fails unless the form holds exactly one PictureBox and one Button.
            Assert.NotNull(form.Controls.OfType(Of PictureBox).Single().Image)
            Assert.Equal("Install", form.Controls.OfType(Of Button).Single().Text)
        End Sub

        <Fact>
        Sub InstallTwiceWritesProgramsAndUnpacksZips()
            Dim folder As String = NewFolder()
            Dim form As SetupForm = CType(New StartedApplication().CreateMainForm(), SetupForm)
            form.Install(folder)
            ' A second run over the same folder must not fail: CopyHere extracts with overwriting
            ' on, and each zip is saved and deleted again.
            form.Install(folder)
            Assert.Equal(My.Resources.MTM, File.ReadAllBytes(Path.Combine(folder, "MTM.exe")))
            Assert.Equal(My.Resources.Uninstall, File.ReadAllBytes(Path.Combine(folder, "Uninstall.exe")))
            For Each zipBytes As Byte() In {My.Resources.Assets, My.Resources.Tiles}
                Using zip As New ZipArchive(New MemoryStream(zipBytes))
                    ' Entries with an empty Name are directories, which have no bytes; CopyHere
                    ' only creates folders for them.
                    For Each entry As ZipArchiveEntry In zip.Entries.Where(Function(e) e.Name <> "")
                        Using stream As Stream = entry.Open(), copy As New MemoryStream()
                            stream.CopyTo(copy)
                            Assert.Equal(copy.ToArray(), File.ReadAllBytes(Path.Combine(folder, entry.FullName)))
                        End Using
                    Next
                End Using
            Next
            Assert.Empty(Directory.GetFiles(folder, "*.zip"))
            Directory.Delete(folder, True)
        End Sub

        <Fact>
        Sub SaveToDiskOverwritesWithFirstMatchIgnoringCaseAndWritesNothingForNoMatch()
            Dim folder As String = NewFolder()
            Directory.CreateDirectory(folder)
            Dim target As String = Path.Combine(folder, "MTM.exe")
            ' A 1000-byte zero file is written first, so equal bytes afterwards prove SaveToDisk
            ' replaced it, though the name is asked for in other case.
            File.WriteAllBytes(target, New Byte(999) {})
            SaveToDisk("mtm.EXE", target)
            Assert.Equal(My.Resources.MTM, File.ReadAllBytes(target))
            SaveToDisk("Nothing.dat", Path.Combine(folder, "Nothing.dat"))
            ' A name matching no resource must leave no file behind.
            Assert.False(File.Exists(Path.Combine(folder, "Nothing.dat")))
            Directory.Delete(folder, True)
        End Sub

        <Fact>
        Sub ResourcesAnswerPayloadAndPictures()
            Assert.All(New Object() {My.Resources.Assets, My.Resources.MTM, My.Resources.Tiles,
                                     My.Resources.Uninstall, My.Resources.MTM1, My.Resources.SELREFEN}, AddressOf Assert.NotNull)
        End Sub
    End Class
End Namespace
