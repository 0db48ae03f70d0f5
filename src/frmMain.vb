''' <summary>
''' A borderless WinForms window that sorts MP3 files into per-artist folders or flattens them back
''' into one chosen root folder, then logs and reports the result. SetDirectory must run first: it
''' stores the root path with a trailing backslash and unlocks the run button. In Organize mode
''' MoveTheFiles handles only the files directly in the root, using each file's ID3v1 artist as the
''' subfolder name. In Un-Organize mode RecursiveLoop walks every subfolder depth-first, moves MP3s
''' up to the root and deletes emptied folders. Both modes add to a shared log buffer and counters,
''' which Finish summarises, writes and shows.
''' </summary>
Public Class frmMain

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Root path chosen by the user; once set it always ends in a backslash, which every path built
    ''' below relies on.
    ''' </summary>
    Private strDir As String = ""
    Private intFileCount As Integer = 0
    ''' <summary>
    ''' Log text for the current run; each run replaces it and Finish writes it out.
    ''' </summary>
    Private sOutput As New System.Text.StringBuilder("")
    Private intErrorCount As Integer = 0
    ''' <summary>
    ''' Set only by SetDirectory after a folder is chosen, so no run starts before a root exists.
    ''' </summary>
    Private CanRunNow As Boolean = False
    ''' <summary>
    ''' Cursor position inside the form when the left button went down, used to drag the window.
    ''' </summary>
    Private xpos As Integer
    Private ypos As Integer

#Region "Button Stuff"
    Private Sub btnMoveFiles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMoveFiles.Click
        If CanRunNow Then
            Dim CurrentFolder As IO.DirectoryInfo
            Dim RootFolder As New IO.DirectoryInfo(strDir)
            ' Holds only the time of day, taken the same way as the end time in Finish so that
            ' their difference is the run's length.
            Dim StartTime As Date = CDate(Now.TimeOfDay.ToString)

            intFileCount = 0
            intErrorCount = 0

            sOutput = New System.Text.StringBuilder("File Managment Started..." & vbNewLine)

            ' Index 0 is Organize and 1 is Un-Organize, in the order frmMain_Load adds them.
            If cboMode.SelectedIndex = 0 Then
                MoveTheFiles(RootFolder, Nothing)
            ElseIf (cboMode.SelectedIndex = 1) Then

                ' The root is not passed to RecursiveLoop, so it is never deleted and files
                ' already in it are left in place.
                Dim FolderList() As IO.DirectoryInfo = RootFolder.GetDirectories
                For Each CurrentFolder In FolderList
                    RecursiveLoop(CurrentFolder, RootFolder)
                Next
            End If
            Finish(StartTime)
        Else
            MessageBox.Show("Please Select A Directory", "Root Directory Required")
        End If
    End Sub

    ''' <summary>
    ''' RootFolder is where every MP3 found in CurrentFolder or below ends up.
    ''' </summary>
    Private Sub RecursiveLoop(ByVal CurrentFolder As IO.DirectoryInfo, ByVal RootFolder As IO.DirectoryInfo)
        Dim SubFolders() As IO.DirectoryInfo = CurrentFolder.GetDirectories

        'If There Are No Sub-Folders
        If SubFolders.Length = 0 Then
            MoveTheFiles(CurrentFolder, RootFolder)
            ' Delete only removes an empty folder, so a folder that still holds a file, such as a
            ' non-MP3 file or a failed move, is kept.
            Try
                CurrentFolder.Delete()
            Catch
            End Try
        Else
            Dim SubCurrentFolder As IO.DirectoryInfo
            For Each SubCurrentFolder In SubFolders
                RecursiveLoop(SubCurrentFolder, RootFolder)
            Next
            ' Subfolders are handled first so that this folder holds no folders when it is
            ' deleted, unless one of them was kept.
            MoveTheFiles(CurrentFolder, RootFolder)
            Try
                CurrentFolder.Delete()
            Catch
            End Try
        End If
    End Sub

#End Region

#Region "Move Files"
    ''' <summary>
    ''' With no NewFolder, files are sorted into artist subfolders of CurrentFolder; with one, they
    ''' are moved straight into it.
    ''' </summary>
    Private Sub MoveTheFiles(ByVal CurrentFolder As IO.DirectoryInfo, Optional ByVal NewFolder As IO.DirectoryInfo = Nothing)
        Dim objCurFile As IO.FileInfo
        Dim arrFiles() As IO.FileInfo
        Dim OriginalPath As String
        ' One reader is reused for every file in the folder.
        Dim ID3v1Tag As New ID3Reader.ID3v1

        arrFiles = CurrentFolder.GetFiles

        For Each objCurFile In arrFiles
            If (objCurFile.Extension.ToUpper = ".MP3") Then
                If NewFolder Is Nothing Then
                    Try
                        ID3v1Tag.ReadFile(objCurFile.FullName)
                    Catch
                        ' An unreadable file, such as a very short or locked one, keeps no earlier
                        ' file's artist: with none, the move below fails and is logged.
                        ID3v1Tag = New ID3Reader.ID3v1
                    End Try

                    Try
                        ' If creating the folder fails, the move below also fails and is counted
                        ' as an error.
                        CurrentFolder.CreateSubdirectory(CleanBadFilenameChars(ID3v1Tag.Artist))
                    Catch
                    End Try

                    Try
                        OriginalPath = objCurFile.FullName
                        ' The target is built by joining strings, e.g. "C:\Music\" & "ACDC" & "\"
                        ' & "song.mp3" gives "C:\Music\ACDC\song.mp3"; a file of the same name
                        ' already there makes MoveTo throw, so it is logged as an error.
                        objCurFile.MoveTo(CurrentFolder.FullName & CleanBadFilenameChars(ID3v1Tag.Artist) & "\" & objCurFile.Name)
                        sOutput.Append("File: " & OriginalPath & " Moved To: " & objCurFile.FullName & vbNewLine)
                    Catch
                        intErrorCount += 1
                        sOutput.Append("<<<ERROR>>>   Could Not Move: " & objCurFile.FullName & vbNewLine)
                    End Try
                Else
                    OriginalPath = objCurFile.FullName
                    Try
                        ' Relies on NewFolder's full name ending in a backslash, which the root
                        ' built from strDir provides.
                        objCurFile.MoveTo(NewFolder.FullName & objCurFile.Name)
                        sOutput.Append("File: " & OriginalPath & " Moved To: " & objCurFile.FullName & vbNewLine)
                    Catch
                        intErrorCount += 1
                        sOutput.Append("<<<ERROR>>>   Could Not Move: " & objCurFile.FullName & vbNewLine)
                    End Try
                End If
                ' Counts every MP3 tried, moved or not; Finish derives the moved count by
                ' subtracting the errors.
                intFileCount += 1
            End If
        Next
    End Sub

    ''' <summary>
    ''' Strips the nine characters Windows forbids in file and folder names, e.g. "AC/DC" becomes
    ''' "ACDC".
    ''' </summary>
    Public Function CleanBadFilenameChars(ByVal sCleanString As String) As String
        Dim sOutput As String = sCleanString
        sOutput = sOutput.Replace("/", "")
        sOutput = sOutput.Replace("\", "")
        sOutput = sOutput.Replace(":", "")
        sOutput = sOutput.Replace("*", "")
        sOutput = sOutput.Replace("?", "")
        sOutput = sOutput.Replace("""", "")
        sOutput = sOutput.Replace("|", "")
        sOutput = sOutput.Replace("<", "")
        sOutput = sOutput.Replace(">", "")
        Return sOutput
    End Function

#End Region

#Region "Display Info and Write Log File"
    Private Sub Finish(ByRef sStartTime As Date)
        Dim objLogFile As System.IO.StreamWriter
        Dim sElapsed As TimeSpan
        Dim sEndTime As Date

        ' Create or Append to log file. 
        If cboLogFile.SelectedIndex = 0 Then
            ' False overwrites any earlier log; True below appends to it.
            objLogFile = New System.IO.StreamWriter(strDir & "File Management Log.txt", False)
        ElseIf cboLogFile.SelectedIndex = 1 Then
            objLogFile = New System.IO.StreamWriter(strDir & "File Management Log.txt", True)
        End If


        ' Example: 10 MP3s tried with 2 errors reports 10 processed, 8 moved and 2 not moved.
        sOutput.Append("====================" & vbNewLine & "File Management Complete." & vbNewLine & intFileCount & " Files Were Processed." & vbNewLine)
        sOutput.Append((intFileCount - intErrorCount) & " Files Were Moved." & vbNewLine)
        sOutput.Append(intErrorCount & " Files Could Not Be Moved." & vbNewLine)

        sEndTime = CDate(Now.TimeOfDay.ToString)
        sOutput.Append("Time Started : " & sStartTime & vbNewLine & "Time Finished: " & sEndTime & vbNewLine)

        sElapsed = sEndTime.Subtract(sStartTime)
        ' The "0000.00" format pads to four whole digits, so 3.5 seconds prints as "0003.50".
        sOutput.Append("Time Elapsed : " & sElapsed.TotalSeconds.ToString("0000.00") & " Seconds." & vbNewLine & vbNewLine & vbNewLine)
        Try
            If cboLogFile.SelectedIndex < 2 Then
                objLogFile.Write(sOutput.ToString)
            End If
        Finally
            ' Release memory for file, even when writing it fails.
            If Not objLogFile Is Nothing Then
                objLogFile.Close()
            End If
        End Try

        ' Puts the form back into its normal, usable state after a run.
        Me.Enabled = True
        Cursor.Current = Cursors.Default

        MessageBox.Show("File Management Complete.")

    End Sub
#End Region


    Private Sub btnSetDirectory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        SetDirectory()
    End Sub

    Public Sub SetDirectory()
        With FolderBrowserDialog1
            .Description = "Select the directory you would like to preform the mp3 organization in."
            .ShowNewFolderButton = False
            If (.ShowDialog = System.Windows.Forms.DialogResult.OK) Then
                ' The backslash is added here so that later code can append a file or folder name
                ' directly to strDir.
                strDir = FolderBrowserDialog1.SelectedPath & "\"
                If Not (strDir = "") Then
                    lblDir.Text = strDir
                    CanRunNow = True
                    lblDir.Enabled = True
                End If
            End If
        End With
    End Sub

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = "File reOrganizer v" & System.Windows.Forms.Application.ProductVersion.Substring(0, InStr(3, System.Windows.Forms.Application.ProductVersion, ".") - 1)

        cboMethod.Items.Add("ID3v1 MP3 Tag Info")
        cboMethod.SelectedIndex = 0
        cboMode.Items.Add("Organize")
        cboMode.Items.Add("Un-Organize")
        cboMode.SelectedIndex = 0
        cboLogFile.Items.Add("Create Log File")
        cboLogFile.Items.Add("Append Log File")
        cboLogFile.Items.Add("No Log File")
        cboLogFile.SelectedIndex = 0


        picNormal.Visible = False
        picButtonDown.Visible = False
        ' Pixels of this colour are drawn see-through, giving the window its shaped look.
        TransparencyKey = Color.FromArgb(0, 0, 255, 0)
        Refresh()
    End Sub

    Private Sub btnAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAbout.Click
        Dim About As New frmAbout
        About.ShowDialog()
    End Sub

    Private Sub lblDir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblDir.Click
        SetDirectory()
    End Sub

    Private Sub cboMode_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboMode.SelectedIndexChanged
        ' The tag method only applies when sorting, so it is greyed out in Un-Organize mode.
        If (cboMode.SelectedIndex <> 0) Then
            cboMethod.Enabled = False
        Else
            cboMethod.Enabled = True
        End If
    End Sub

    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Me.Close()
    End Sub

    Private Sub btnMoveFiles_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnMoveFiles.MouseDown
        ' Shows the pressed image while the button is held; any mouse movement over the button or
        ' releasing it puts the normal image back.
        BackgroundImage = picButtonDown.Image
    End Sub

    Private Sub btnMoveFiles_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnMoveFiles.MouseMove
        BackgroundImage = picNormal.Image
    End Sub

    Private Sub frmMain_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseDown
        ' Records where in the form the drag began.
        xpos = e.X
        ypos = e.Y
    End Sub

    Private Sub frmMain_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove
        If e.Button = MouseButtons.Left Then
            ' Moves the window by how far the cursor has shifted from that spot, e.g. pressed at X
            ' 50 and now at X 60 moves it 10 pixels right.
            Me.Left -= xpos - e.X
            Me.Top -= ypos - e.Y
        End If
    End Sub

    Private Sub btnMoveFiles_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnMoveFiles.MouseUp
        BackgroundImage = picNormal.Image
    End Sub

End Class
