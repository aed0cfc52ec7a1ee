Imports Microsoft.Win32
Imports System.IO

''' <summary>
''' Main window. Its Load handler writes the folder paths into the user's registry, and the other
''' windows read them back from there.
''' </summary>
Public Class frm_MainForm
    Private Sub btn_ManageSongs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_ManageSongs.Click
        ' Each click creates a new window that is not modal, so repeated clicks open several
        ' copies. The MIDI handlers act only on the first open one they find by type name.
        Dim mySongWindow As New frm_ManageSongs
        mySongWindow.Show()
    End Sub

    ''' <summary>
    ''' This runs on every start, so the stored paths always follow the folder the program was last
    ''' run from. If the program runs from D:\Show, SongPath becomes D:\Show\Songs and SetlistPath
    ''' becomes D:\Show\Setlists.
    ''' </summary>
    Private Sub frm_MainForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' This is the installation path that we'll store in the registry.
        Dim strInstallationPath As String

        ' Our Show-specific directory paths (SongPath, SetlistPath, etc.).
        ' Hold onto them as strings, we'll need to check that they exist.
        Dim strSongPath As String
        Dim strSetlistPath As String

        ' Get the directory that the app is being run from.
        ' This is the installation path.
        strInstallationPath = My.Application.Info.DirectoryPath.ToString

        ' Create the registry keys.
        Dim myRegistry As RegistryKey
        myRegistry = My.Computer.Registry.CurrentUser.CreateSubKey("Software\Jalrinia_Ltd\ShowTime")
        myRegistry.Close()

        ' Store the installation path, which we've just grabbed, in the registry.
        Registry.SetValue("HKEY_CURRENT_USER\Software\Jalrinia_Ltd\ShowTime\", "InstallationPath", strInstallationPath)

        ' Do the same for our song files
        ' First, set the value in the registry.
        strSongPath = strInstallationPath + "\" + "Songs"
        Registry.SetValue("HKEY_CURRENT_USER\Software\Jalrinia_Ltd\ShowTime\", "SongPath", strSongPath)

        ' Next, check to see if the path exists.
        If My.Computer.FileSystem.DirectoryExists(strSongPath) = False Then

            ' Create it if it's not found.
            My.Computer.FileSystem.CreateDirectory(strSongPath)

        End If

        ' Do the same thing for setlists
        strSetlistPath = strInstallationPath + "\" + "Setlists"
        Registry.SetValue("HKEY_CURRENT_USER\Software\Jalrinia_Ltd\ShowTime\", "SetlistPath", strSetlistPath)

        ' Next, check to see if the path exists.
        If My.Computer.FileSystem.DirectoryExists(strSetlistPath) = False Then

            ' Create it if it's not found.
            My.Computer.FileSystem.CreateDirectory(strSetlistPath)

        End If

    End Sub

    Private Sub btn_ManageSetlists_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_ManageSetlists.Click
        Dim mySetlistWindow As New frm_ManageSetlists
        mySetlistWindow.Show()
    End Sub

    Private Sub btn_ShowTime_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btn_ShowTime.Click
        ' Same as above: a second click opens a second ShowTime window, but MIDI notes reach only
        ' the first one found.
        Dim myShowtimeWindow As New frm_ShowTime
        myShowtimeWindow.Show()
    End Sub

    Private Sub SettingsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SettingsToolStripMenuItem.Click

        Dim mySettingsWindow As New frm_Settings
        mySettingsWindow.Show()
    End Sub

    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click
        ' The default instance is shown modally, so the main window stays blocked until the box
        ' closes.
        frm_AboutBox.ShowDialog()
    End Sub
End Class
