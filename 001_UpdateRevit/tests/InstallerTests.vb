Imports System.IO
Imports Xunit

''' <summary>
''' Runs the built installer under Mono as a user does, from inside an install layout, and reads
''' the manifest it writes where a Revit 2023 install keeps its add-ins (under MONO_IOMAP the
''' drive "/" gives "/:").
''' </summary>
Public Class InstallerTests
    ''' <summary>
    ''' RunInstaller deletes this folder with all its contents before every run, so each test starts
    ''' without a leftover manifest or folder.
    ''' </summary>
    Private Shared ReadOnly TargetFolder As String = "/:/ProgramData/Autodesk/Revit/Addins/2023"
    Private Shared ReadOnly Target As String = Path.Combine(TargetFolder, "MEW_Check.addin")

    ' Starts UpdateRevit.exe in StartFolder, waits for its message box, then ends the process.
    Private Shared Sub RunInstaller(StartFolder As String, Optional RevitInstalled As Boolean = True)
        ' Deleting first means any manifest read afterwards comes either from this run or from the
        ' placeholder below. With RevitInstalled False the folder stays absent, as on a machine
        ' without Revit 2023.
        If Directory.Exists(TargetFolder) Then Directory.Delete(TargetFolder, True)
        If RevitInstalled Then
            Directory.CreateDirectory(TargetFolder)
            ' The placeholder text lets a test tell an untouched manifest from one the installer
            ' rewrote.
            File.WriteAllText(Target, "left from an earlier install")
        End If
        ' UpdateRevit.exe is taken from beside the test assembly, and its path is quoted so that a
        ' base folder with spaces stays one argument to mono.
        Dim Info As New ProcessStartInfo("mono", """" & Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "UpdateRevit.exe") & """")
        ' The working folder is what the tests vary: the installer acts only when started from a
        ' layout's UpdateRevitPlugin folder, as the second test checks.
        Info.WorkingDirectory = StartFolder
        Info.UseShellExecute = False
        ' Set in the child's environment only, so the test process itself keeps plain paths.
        Info.EnvironmentVariables("MONO_IOMAP") = "all"
        Using Installer As Process = Process.Start(Info)
            Try
                Dim Deadline As Date = Date.Now.AddSeconds(60)
                ' Asked once a turn: a search can miss the box while another test's window closes.
                Dim Shown As Boolean = False
                ' Polls every 200 ms for up to 60 seconds. An installer that exits or runs out the
                ' time without a box leaves Shown False and fails the assertion below.
                Do Until Shown OrElse Installer.HasExited OrElse Date.Now > Deadline
                    Threading.Thread.Sleep(200)
                    Shown = MessageBoxShown()
                Loop
                Assert.True(Shown, "the installer showed no message box")
            Finally
                ' The installer stays open on its box, so it is killed here. The tests read the
                ' manifest only after this, so they rely on the installer finishing its file work
                ' before it shows the box.
                If Not Installer.HasExited Then Installer.Kill()
                Installer.WaitForExit()
            End Try
        End Using
    End Sub

    Private Shared Function MessageBoxShown() As Boolean
        ' xdotool prints one window id per match. The anchored pattern matches only a window
        ' titled exactly UpdateRevit, and no match gives empty output.
        Dim Info As New ProcessStartInfo("xdotool", "search --name ^UpdateRevit$")
        Info.UseShellExecute = False
        Info.RedirectStandardOutput = True
        Using Search As Process = Process.Start(Info)
            ' Reading all output before WaitForExit keeps a full pipe from stalling the search
            ' process.
            Dim Found As String = Search.StandardOutput.ReadToEnd()
            Search.WaitForExit()
            Return Found.Trim() <> ""
        End Using
    End Function

    ''' <summary>
    ''' Each call makes a fresh random folder under the temp path, with UpdateRevitPlugin and Addin
    ''' side by side. Its manifest has C: in a path, at a bare drive root and next to a time.
    ''' </summary>
    Private Shared Function NewLayout() As String
        Dim Root As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(Path.Combine(Root, "UpdateRevitPlugin"))
        Directory.CreateDirectory(Path.Combine(Root, "Addin"))
        File.WriteAllLines(Path.Combine(Root, "Addin", "MEW_Check.addin"), {
            "<AddIn Type=""Command"">",
            "  <Assembly>C:\Tools\Addin\MEWCheck.dll</Assembly>",
            "  <Text>Time 10:30 on C:\ and C:\Data</Text>",
            "</AddIn>"})
        Return Root
    End Function

    <Fact>
    Public Sub InstallsTheManifestWithItsCDrivePathsOnTheInstallDrive()
        Dim Root As String = NewLayout()
        RunInstaller(Path.Combine(Root, "UpdateRevitPlugin"))

        ' Each C: becomes /: and the backslash after it stays, so C:\Data gives /:\Data, while the
        ' colon in 10:30 is left as it was.
        Assert.Equal({
            "<AddIn Type=""Command"">",
            "  <Assembly>/:\Tools\Addin\MEWCheck.dll</Assembly>",
            "  <Text>Time 10:30 on /:\ and /:\Data</Text>",
            "</AddIn>"}, File.ReadAllLines(Target))
    End Sub

    <Fact>
    Public Sub StartedOutsideUpdateRevitPluginKeepsTheInstalledManifest()
        Dim Root As String = NewLayout()
        Dim Elsewhere As String = Path.Combine(Root, "Elsewhere")
        Directory.CreateDirectory(Elsewhere)
        RunInstaller(Elsewhere)

        Assert.Equal("left from an earlier install", File.ReadAllText(Target))
    End Sub

    <Fact>
    Public Sub WithoutTheRevitAddinsFolderShowsItsMessageInsteadOfCrashing()
        Dim Root As String = NewLayout()
        RunInstaller(Path.Combine(Root, "UpdateRevitPlugin"), RevitInstalled:=False)

        ' RunInstaller still asserts the message box, so this passes only if the installer reports
        ' the missing folder and creates no manifest.
        Assert.False(File.Exists(Target))
    End Sub
End Class
