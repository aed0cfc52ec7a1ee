Imports System.IO
Imports Microsoft.Win32
Imports WindowsApplication1

''' <summary>
''' Checks the main window and its About box. Starting the program stores the song and setlist
''' folder paths in the registry, derived from the installation path, and creates both folders. The
''' About box, which shows modally, is read and closed by a queued dialog action while its menu
''' item's click is still waiting.
''' </summary>
Public Class MainFormTests
    Inherits ShowTimeTest

    <Fact>
    Public Sub StartStoresThePathsAndCreatesTheFolders()
        StartProgram()

        ' The installation path is read back from the registry rather than computed, so the checks
        ' hold wherever the test binaries run.
        Dim installation As String = Registry.GetValue(RootKey, "InstallationPath", Nothing)
        Assert.Equal(installation & "\Songs", Registry.GetValue(RootKey, "SongPath", Nothing))
        Assert.Equal(installation & "\Setlists", Registry.GetValue(RootKey, "SetlistPath", Nothing))
        Assert.True(Directory.Exists(Path.Combine(installation, "Songs")))
        Assert.True(Directory.Exists(Path.Combine(installation, "Setlists")))
    End Sub

    <Fact>
    Public Sub AboutShowsTheAssemblyDetails()
        Dim main As frm_MainForm = StartProgram()
        Dim labels As String() = Nothing
        ' The queued action runs from the dialog watcher's timer while ShowDialog pumps messages,
        ' copies the four texts out and closes the box with OK.
        OnNextDialog(Sub(about)
                         Dim box As frm_AboutBox = DirectCast(about, frm_AboutBox)
                         labels = {box.LabelProductName.Text, box.LabelVersion.Text, box.LabelCompanyName.Text, box.TextBoxDescription.Text}
                         Assert.NotNull(box.LogoPictureBox.Image)
                         box.OKButton.PerformClick()
                     End Sub)

        ' ShowDialog returns only once OK has closed the box.
        main.AboutToolStripMenuItem.PerformClick()

        ' Only the first three labels are compared exactly; the description is checked by its
        ' opening words.
        Assert.Equal({"ShowTime", "Version 0.1.0.0", "Jalrinia Ltd"}, labels.Take(3))
        Assert.StartsWith("Runs a band's light show", labels(3))
    End Sub

End Class
