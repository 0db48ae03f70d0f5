''' <summary>
''' Drives the main window as a user would, with a fresh window and temporary folder for each test,
''' created in the constructor and removed in Dispose. Events are raised by reflection through the
''' controls' protected On... methods. Any modal dialog those events open is clicked by a timer that
''' Answer arms beforehand, and the timer also records the dialog. Tests build MP3 files with
''' ID3ReaderTests.WriteMp3, then check where files land, what the log holds and how the controls
''' respond.
''' </summary>
Public Class MainWindowTests
    Implements IDisposable

    ''' <summary>
    ''' A GUID without hyphens makes the folder name unique to this test instance.
    ''' </summary>
    Private ReadOnly Folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "reOrganizer" & Guid.NewGuid().ToString("N"))
    Private ReadOnly Main As New frmMain
    ''' <summary>
    ''' Holds every dialog Answer has clicked, in click order, so a test can inspect a dialog after
    ''' it has closed.
    ''' </summary>
    Private ReadOnly Dialogs As New List(Of Form)

    Public Sub New()
        IO.Directory.CreateDirectory(Folder)
        Main.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Main.Dispose()
        ' The recursive delete also removes the artist folders and the log that a run leaves
        ' behind.
        IO.Directory.Delete(Folder, True)
    End Sub

    ''' <summary>
    ''' Clicks the named button of the next modal dialog once it is shown, and keeps the dialog.
    ''' </summary>
    Private Sub Answer(ByVal ButtonText As String)
        ' A Windows Forms timer ticks on the UI thread, and ShowDialog's modal loop keeps pumping
        ' messages, so the tick fires while the dialog blocks the test.
        Dim Clock As New Timer With {.Interval = 100}
        AddHandler Clock.Tick,
            Sub()
                For Each Dialog As Form In Application.OpenForms
                    ' Only modal forms are searched, so buttons on the main window are passed
                    ' over.
                    Dim Button As Button = If(Dialog.Modal, FindButton(Dialog, ButtonText), Nothing)
                    If Button IsNot Nothing Then
                        ' Disposing the timer stops it, so each call answers one dialog only.
                        Clock.Dispose()
                        Dialogs.Add(Dialog)
                        Button.PerformClick()
                        Return
                    End If
                Next
            End Sub
        Clock.Start()
    End Sub

    Private Shared Function FindButton(ByVal Parent As Control, ByVal ButtonText As String) As Button
        For Each Child As Control In Parent.Controls
            If TypeOf Child Is Button AndAlso Child.Text = ButtonText Then Return Child
            ' The search is depth-first, so buttons nested in panels or groups are found, and the
            ' first match wins.
            Dim Found As Button = FindButton(Child, ButtonText)
            If Found IsNot Nothing Then Return Found
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Raises a control's event as a user's mouse would, through its protected On... method.
    ''' </summary>
    Private Shared Sub Raise(ByVal Target As Control, ByVal OnEvent As String, ByVal Args As EventArgs)
        ' Looking the method up on Control and invoking it on Target still reaches any override,
        ' so the form's handlers run as they would for real input.
        GetType(Control).GetMethod(OnEvent, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Target, New Object() {Args})
    End Sub

    Private Sub ChooseFolder()
        ' Preset so that answering OK in the folder browser yields this test's folder.
        Main.FolderBrowserDialog1.SelectedPath = Folder
        Answer("OK")
        ' Answer is armed first because this click blocks until the browser closes.
        Raise(Main.lblDir, "OnClick", EventArgs.Empty)
    End Sub

    Private Sub RunMove()
        Answer("OK")
        Raise(Main.btnMoveFiles, "OnClick", EventArgs.Empty)
    End Sub

    Private Function InFolder(ByVal ParamArray Parts() As String) As String
        Return IO.Path.Combine(Folder, IO.Path.Combine(Parts))
    End Function

    Private Function FileNames() As IEnumerable(Of String)
        ' Lists only top-level file names, sorted, so assertions do not depend on the order the
        ' file system returns them.
        Return IO.Directory.GetFiles(Folder).Select(Function(F) IO.Path.GetFileName(F)).OrderBy(Function(F) F)
    End Function

    ''' <summary>
    ''' The program's product version: Application.ProductVersion in the tests is the test run's.
    ''' </summary>
    Private Shared ReadOnly ProgramVersion As String =
        Reflection.CustomAttributeExtensions.GetCustomAttribute(Of Reflection.AssemblyInformationalVersionAttribute)(GetType(frmMain).Assembly).InformationalVersion

    <Fact>
    Public Sub StartShowsTitleAndChoices()
        ' The title carries only the first two parts of the version, for example 1.2 from 1.2.3.0.
        Dim Version() As String = ProgramVersion.Split("."c)
        Assert.Equal("File reOrganizer v" & Version(0) & "." & Version(1), Main.Text)
        Assert.Equal(FormBorderStyle.None, Main.FormBorderStyle)
        Assert.Equal({"Organize", "Un-Organize"}, Main.cboMode.Items.Cast(Of String))
        Assert.Equal({"ID3v1 MP3 Tag Info"}, Main.cboMethod.Items.Cast(Of String))
        Assert.Equal({"Create Log File", "Append Log File", "No Log File"}, Main.cboLogFile.Items.Cast(Of String))
        ' Index 1 is Un-Organize, which disables the method choice, and index 0 enables it again.
        Main.cboMode.SelectedIndex = 1
        Assert.False(Main.cboMethod.Enabled)
        Main.cboMode.SelectedIndex = 0
        Assert.True(Main.cboMethod.Enabled)
    End Sub

    <Fact>
    Public Sub ChoosingTheFolderShowsItsPath()
        ChooseFolder()
        Assert.Equal(Folder & "\", Main.lblDir.Text)
    End Sub

    <Fact>
    Public Sub RunWithNoFolderAsksForOne()
        IO.File.WriteAllText(InFolder("a.mp3"), "")
        RunMove()
        ' With no folder chosen, the run stops at this dialog and moves nothing.
        Assert.Equal("Root Directory Required", Dialogs.Single().Text)
        Assert.True(IO.File.Exists(InFolder("a.mp3")))
    End Sub

    <Fact>
    Public Sub OrganizeMovesEachMp3IntoItsArtistFolder()
        ID3ReaderTests.WriteMp3(InFolder("a.mp3"), "TIT2", "Back In Black", "TPE1", "AC/DC")
        ID3ReaderTests.WriteMp3(InFolder("b.MP3"), "TIT2", "Bicycle Race", "TPE1", "Queen")
        IO.File.WriteAllText(InFolder("short.mp3"), "")
        IO.File.WriteAllText(InFolder("notes.txt"), "")
        ChooseFolder()
        RunMove()
        ' The slash in AC/DC is stripped from the folder name, and the upper-case extension of
        ' b.MP3 is still moved.
        Assert.True(IO.File.Exists(InFolder("ACDC", "a.mp3")))
        Assert.True(IO.File.Exists(InFolder("Queen", "b.MP3")))
        ' short.mp3 is too short to read, so it stays and the log says so.
        Assert.Equal({"File Management Log.txt", "notes.txt", "short.mp3"}, FileNames())
        Assert.Contains("<<<ERROR>>>   Could Not Move: " & InFolder("short.mp3"), IO.File.ReadAllText(InFolder("File Management Log.txt")))
    End Sub

    <Fact>
    Public Sub UnOrganizeMovesMp3sUpAndRemovesTheirFolders()
        IO.Directory.CreateDirectory(InFolder("Queen", "Live"))
        IO.File.WriteAllText(InFolder("Queen", "b.mp3"), "")
        IO.File.WriteAllText(InFolder("Queen", "Live", "c.mp3"), "")
        IO.File.WriteAllText(InFolder("Queen", "Live", "cover.jpg"), "")
        IO.File.WriteAllText(InFolder("d.mp3"), "")
        ChooseFolder()
        Main.cboMode.SelectedIndex = 1
        ' Index 2 is No Log File, so no log shows among the top-level files.
        Main.cboLogFile.SelectedIndex = 2
        RunMove()
        ' Live still holds cover.jpg, so it and Queen are kept.
        Assert.Equal({InFolder("Queen")}, IO.Directory.GetDirectories(Folder))
        ' cover.jpg is not an MP3, so it alone stays behind.
        Assert.Equal({InFolder("Queen", "Live", "cover.jpg")}, IO.Directory.GetFiles(InFolder("Queen"), "*", IO.SearchOption.AllDirectories))
        Assert.Equal({"b.mp3", "c.mp3", "d.mp3"}, FileNames())
    End Sub

    <Fact>
    Public Sub LogModesCreateAppendOrSkipTheLog()
        Dim Log As String = InFolder("File Management Log.txt")
        ID3ReaderTests.WriteMp3(InFolder("b.mp3"), "TPE1", "Queen")
        ' An existing Queen\b.mp3 blocks the move, so each run processes one file and fails on it.
        IO.Directory.CreateDirectory(InFolder("Queen"))
        IO.File.WriteAllText(InFolder("Queen", "b.mp3"), "")
        IO.File.WriteAllText(Log, "earlier run")
        ChooseFolder()

        RunMove()
        Dim Created As String = IO.File.ReadAllText(Log)
        ' Create mode replaced the earlier log rather than adding to it.
        Assert.DoesNotContain("earlier run", Created)
        Assert.Contains("<<<ERROR>>>   Could Not Move: " & InFolder("b.mp3"), Created)
        Assert.Contains("1 Files Were Processed." & vbNewLine & "0 Files Were Moved." & vbNewLine & "1 Files Could Not Be Moved.", Created)

        Main.cboLogFile.SelectedIndex = 1
        RunMove()
        ' Append mode leaves two run headers, spelled as the log writes them.
        Assert.Equal(2, Text.RegularExpressions.Regex.Matches(IO.File.ReadAllText(Log), "File Managment Started").Count)

        IO.File.Delete(Log)
        Main.cboLogFile.SelectedIndex = 2
        RunMove()
        Assert.False(IO.File.Exists(Log))
    End Sub

    <Fact>
    Public Sub PressingDraggingAndExit()
        ' Pressing the move button shows the pressed image, and releasing it restores the normal
        ' one.
        Raise(Main.btnMoveFiles, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
        Assert.Same(Main.picButtonDown.Image, Main.BackgroundImage)
        Raise(Main.btnMoveFiles, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
        Assert.Same(Main.picNormal.Image, Main.BackgroundImage)

        Dim Start As Drawing.Point = Main.Location
        Raise(Main, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 10, 10, 0))
        Raise(Main, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, 30, 25, 0))
        ' Pressed at (10,10) and moved to (30,25), the window shifts by the difference, 20 right
        ' and 15 down.
        Assert.Equal(New Drawing.Point(Start.X + 20, Start.Y + 15), Main.Location)

        Raise(Main.btnExit, "OnClick", EventArgs.Empty)
        Assert.True(Main.IsDisposed)
    End Sub

    <Fact>
    Public Sub AboutShowsTheVersionAndClosesOnOK()
        Answer("OK")
        Raise(Main.btnAbout, "OnClick", EventArgs.Empty)
        Dim About As frmAbout = Dialogs.Single()
        ' The About box shows the full version, unlike the two parts in the title.
        Assert.Equal("File reOrganizer v" & ProgramVersion, About.lblName.Text)
        Assert.False(About.Visible)
        ' After OK the dialog is hidden and the main window is usable again.
        Assert.True(Main.Enabled)
    End Sub

    <Fact>
    Public Sub CleanBadFilenameCharsStripsForbiddenCharacters()
        ' Each of the nine characters / \ : * ? " | < > is removed, leaving only the letters.
        Assert.Equal("abcdefghij", Main.CleanBadFilenameChars("a/b\c:d*e?f""g|h<i>j"))
    End Sub

End Class
