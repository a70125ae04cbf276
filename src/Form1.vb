''' <summary>
''' Scans a chosen folder for CD image sets (.cue sheets and the .bin files they name), writes its
''' findings to txtOutput and, where the matching chkFix box is ticked, moves, renames or writes
''' files to repair them. cmdBrowse_Click sets txtPath and enables scanning. cmdScan_Click counts
''' cues at the root and below, passes each found cue through move_files and then either the
''' per-folder checks or the root check, and finally runs the folder-wide checks. move_files and
''' check_cue_names take their path or name ByRef, so a move or rename is seen by the checks that
''' follow in the same pass. The shared referenced_bin_list is cleared per scan, filled by the
''' cue-reading checks and read last by get_unreferenced_bins, which rereads cues itself only for
''' the kinds whose check was not ticked.
''' </summary>
Public Class Form1
    ''' <summary>
    ''' Bin names taken from cues, relative to txtPath, such as "Foo\Foo.bin" for a folder cue or
    ''' "Bar.bin" for a root cue; this is the form get_unreferenced_bins compares against.
    ''' </summary>
    Public referenced_bin_list As New List(Of String)
    Private Sub cmdBrowse_Click(sender As Object, e As EventArgs) Handles cmdBrowse.Click

        FolderBrowserDialog1.ShowDialog()
        ' An empty SelectedPath, as after a first dialog that was cancelled, leaves the form
        ' unchanged.
        If Not FolderBrowserDialog1.SelectedPath = "" Then
            cmdScan.Enabled = True
            txtPath.Text = FolderBrowserDialog1.SelectedPath
            Debug.Print("location of \  " & InStrRev(txtPath.Text, "\"))
            ' A path ending in a separator, such as the drive root "D:\", loses that last
            ' character and becomes "D:", so that the later joins of txtPath, a separator and a
            ' name give "D:\Foo" and not a doubled separator.
            If InStrRev(txtPath.Text, IO.Path.DirectorySeparatorChar) = Len(txtPath.Text) Then txtPath.Text = Mid(txtPath.Text, 1, Len(txtPath.Text) - 1)

            ' The labels filled by cmdScan_Click are emptied, so they show nothing until the new
            ' folder is scanned.
            lblCueCount.Text = ""
            lblCueStruct.Text = ""
        End If
    End Sub
    ''' <summary>
    ''' Checks one cue's location against the layout chosen in cmbMoveFiles (0: each set in its own
    ''' folder, 1: every set at the root) and moves the files when chkFixMoveFiles is ticked.
    ''' folderpath is ByRef and is reset to the files' new folder, ending in a separator, so
    ''' cmdScan_Click's later checks for this cue look there. moveCTR is local, so the count it
    ''' prints is per call and at most 1.
    ''' </summary>
    Sub move_files(ByRef folderpath As String, ByVal filename As String, ByVal folderfile As String)
        Dim moveCTR As Int32
        moveCTR = 0
        Debug.Print("chkMoveFiles checked. cmbMoveFiles.index = " & cmbMoveFiles.SelectedIndex)
        Select Case cmbMoveFiles.SelectedIndex
            Case 0  'cues/bins are in folders. Move everything to root folders
                ' folderpath ends in a separator, so a cue at the root matches txtPath plus one
                ' separator exactly.
                If folderpath = txtPath.Text & IO.Path.DirectorySeparatorChar Then
                    txtOutput.AppendText(vbCrLf & Chr(9) & filename & " needs to be moved to folder.")
                    moveCTR = moveCTR + 1
                    If chkFixMoveFiles.Checked Then
                        ' Example: with txtPath "D:\Games" and folderfile "D:\Games\Foo.cue",
                        ' removing ".cue" and then "D:\Games\" leaves "Foo", the new folder's
                        ' name.
                        Dim movedir As String = folderfile.Replace(".cue", "").Replace(txtPath.Text & IO.Path.DirectorySeparatorChar, "")
                        If Not My.Computer.FileSystem.DirectoryExists(txtPath.Text & IO.Path.DirectorySeparatorChar & movedir) Then
                            My.Computer.FileSystem.CreateDirectory(txtPath.Text & IO.Path.DirectorySeparatorChar & movedir)
                        End If
                        Dim movingfile As String
                        ' The top-level files named after the cue's base name are moved. For
                        ' example, base "Foo" takes Foo.cue, Foo.bin and Foo (Track 2).bin, but not
                        ' Foobar.bin.
                        For Each movingfile In My.Computer.FileSystem.GetFiles(txtPath.Text & IO.Path.DirectorySeparatorChar, FileIO.SearchOption.SearchTopLevelOnly, movedir & ".*", movedir & " (Track *")
                            Debug.Print("file - " & movingfile)
                            Debug.Print("Moving to:" & txtPath.Text & "\" & movedir & "\" & movingfile.Replace(txtPath.Text & "\", ""))
                            ' The target keeps the bare file name by stripping the root prefix, so
                            ' "D:\Games\Foo.bin" goes to "D:\Games\Foo\Foo.bin".
                            My.Computer.FileSystem.MoveFile(movingfile, txtPath.Text & IO.Path.DirectorySeparatorChar & movedir & IO.Path.DirectorySeparatorChar & movingfile.Replace(txtPath.Text & IO.Path.DirectorySeparatorChar, ""))
                        Next
                        txtOutput.AppendText(vbCrLf & Chr(9) & filename & " Was Moved.")
                        folderpath = txtPath.Text & IO.Path.DirectorySeparatorChar & movedir & IO.Path.DirectorySeparatorChar
                    End If
                End If


            Case 1  'cues/bins be in root. Move all files from folders.
                Debug.Print("dummy_cues Location: " & InStr(folderpath, "dummy_cues"))
                ' Cues already at the root, and any path containing "dummy_cues", are left where
                ' they are.
                If folderpath <> txtPath.Text & IO.Path.DirectorySeparatorChar And InStr(folderpath, "dummy_cues") = 0 Then
                    txtOutput.AppendText(vbCrLf & Chr(9) & filename & " needs to be moved to root.")
                    moveCTR = moveCTR + 1
                    If chkFixMoveFiles.Checked Then
                        Dim moving_filename As String = ""
                        Dim movingfile As String
                        ' Every top-level file of the cue's folder goes to the root, not only the
                        ' files the cue names, and the emptied folder is not deleted. MoveFile
                        ' without overwrite throws if a file of that name is already at the root.
                        For Each movingfile In My.Computer.FileSystem.GetFiles(folderpath)
                            ' The last piece of the path split on the separator is the file name,
                            ' so "D:\Games\Foo\Foo.bin" gives "Foo.bin".
                            moving_filename = Split(movingfile, IO.Path.DirectorySeparatorChar)(Split(movingfile, IO.Path.DirectorySeparatorChar).Count - 1)
                            Debug.Print("moving_filename = " & moving_filename & "  to:" & txtPath.Text & "\" & moving_filename)
                            My.Computer.FileSystem.MoveFile(movingfile, txtPath.Text & IO.Path.DirectorySeparatorChar & moving_filename)
                        Next
                        txtOutput.AppendText(vbCrLf & Chr(9) & filename & " Was Moved.")
                        ' From here on the caller treats this cue as a root cue, because its
                        ' folderpath now equals txtPath plus a separator.
                        folderpath = txtPath.Text & IO.Path.DirectorySeparatorChar
                    End If
                End If


            Case Else
        End Select
        If moveCTR > 0 Then txtOutput.AppendText(vbCrLf & "Files that need moved: " & moveCTR)
    End Sub
    Private Sub cmdScan_Click(sender As Object, e As EventArgs) Handles cmdScan.Click

        txtOutput.Text = "Starting scan.... " & TimeOfDay()
        ' Emptied so that names gathered by a previous scan cannot count as referenced in this
        ' one.
        referenced_bin_list.Clear()


        Dim filelist As IReadOnlyCollection(Of String)
        ' Root cues only. The next search, with SearchAllSubDirectories, also includes these root
        ' cues, so filecount_subdir is the total and not only the folder cues.
        filelist = My.Computer.FileSystem.GetFiles(txtPath.Text, FileIO.SearchOption.SearchTopLevelOnly, "*.cue")
        Dim filecount_root As Int32
        filecount_root = filelist.Count

        Dim folderfilelist As IReadOnlyCollection(Of String)
        folderfilelist = My.Computer.FileSystem.GetFiles(txtPath.Text, FileIO.SearchOption.SearchAllSubDirectories, "*.cue")
        Dim filecount_subdir As Int32
        Dim dummy_cues_count As Int32
        filecount_subdir = folderfilelist.Count
        If My.Computer.FileSystem.DirectoryExists(txtPath.Text & IO.Path.DirectorySeparatorChar & "dummy_cues") Then
            ' Placeholder cues written by create_dummy_cues are taken out of the total so they are
            ' not counted as sets.
            dummy_cues_count = My.Computer.FileSystem.GetFiles(txtPath.Text & IO.Path.DirectorySeparatorChar & "dummy_cues", FileIO.SearchOption.SearchAllSubDirectories, "*.cue").Count
            filecount_subdir = filecount_subdir - dummy_cues_count
        End If

        Debug.Print("root=" & filecount_root)
        Debug.Print("subfolders=" & filecount_subdir)


        ' Example: 3 root cues and 5 in total give "Cues exist in root and folders"; 0 root cues
        ' and 4 in total give "Cues exist in folders". Equal nonzero counts mean no cue lives
        ' below the root.
        If filecount_root > 0 And filecount_subdir = filecount_root Then lblCueStruct.Text = "Cues exist in root"
        If filecount_root > 0 And filecount_subdir > filecount_root Then lblCueStruct.Text = "Cues exist in root and folders"
        If filecount_root = 0 And filecount_subdir > 0 Then lblCueStruct.Text = "Cues exist in folders"
        If filecount_root = 0 And filecount_subdir = 0 Then lblCueStruct.Text = "No Cues Exist"

        ' With no cues at all the scan stops here, before the folder-wide checks and without the
        ' closing "Finished Scan" line.
        If filecount_root = 0 And filecount_subdir = 0 Then Exit Sub

        ' Shows the total cue count across root and folders, without the dummy cues.
        lblCueCount.Text = filecount_subdir


        ' The list was gathered before any move or rename, so each entry holds the cue's path at
        ' scan start. The dummy_cues placeholders are in it too, but they fall through both
        ' branches below.
        For Each foundfile In folderfilelist
            Dim folderfilebits As String()
            folderfilebits = Split(foundfile, IO.Path.DirectorySeparatorChar)
            Dim filename As String
            filename = folderfilebits(folderfilebits.Count - 1)
            Debug.Print("filename = " & filename)
            Dim folderpath As String
            ' Cutting the file name's length off the end keeps the trailing separator, so
            ' "D:\Games\Foo\Foo.cue" gives "D:\Games\Foo\", the form the checks below expect.
            folderpath = Mid(foundfile, 1, Len(foundfile) - Len(filename))
            Debug.Print("folderpath = " & folderpath)

            ' Runs before the branch test below so that the test sees the folderpath left by any
            ' move.
            If chkMoveFiles.Checked Then move_files(folderpath, filename, foundfile)  'this function generates some errors on purpose and changes these errors on success. This can repeat movement though.


            If Not folderpath = txtPath.Text & IO.Path.DirectorySeparatorChar And InStr(folderpath, "dummy_cues") = 0 Then
                'Errors within folders
                If chkBinNames.Checked Then check_bin_names(filename, folderpath)
                ' filename is passed ByRef here, so if the cue is renamed, the next line opens it
                ' under its new name.
                If chkCueNames.Checked Then check_cue_names(filename, folderpath)
                If chkCueReferenceFolderBins.Checked Then open_file_check_bins_are_in_folder(filename, folderpath)   'Makes sure bins referenced in cue are in the same folder

            ElseIf folderpath = txtPath.Text & IO.Path.DirectorySeparatorChar Then
                'Errors of root bins
                If chkBinsExist.Checked Then open_file_check_bins_exist(filename, folderpath)   'Only for root cues. Does not like weird naming scenarios
            End If
        Next
        'Other errors
        If chkCuesExist.Checked Then ensure_every_bin_folder_has_cue()
        ' Receives the cue list taken at scan start, so a cue moved during this scan is judged by
        ' its old location.
        If chkCreateDummyCues.Checked Then create_dummy_cues(folderfilelist)
        ' Runs last because, when the per-cue bin checks are ticked, it relies on the names they
        ' added to referenced_bin_list during the loop.
        If chkUnreferencedBins.Checked Then get_unreferenced_bins()


        txtOutput.AppendText(vbCrLf & "Finished Scan " & TimeOfDay())

    End Sub
    ''' <summary>
    ''' Lists .bin files under txtPath that no cue names, comparing root-relative paths such as
    ''' "Foo\Foo (Track 2).bin". Each of the two reading blocks runs only when the per-cue check
    ''' that would have filled referenced_bin_list during cmdScan_Click's loop was not ticked, so
    ''' those names are not gathered twice.
    ''' </summary>
    Sub get_unreferenced_bins()
        Dim line_input As String = ""
        Dim bin_name As String = ""
        Dim folder_path As String = ""
        If chkCueReferenceFolderBins.Checked = False Then
            Dim folderfilelist As IReadOnlyCollection(Of String) = My.Computer.FileSystem.GetFiles(txtPath.Text, FileIO.SearchOption.SearchAllSubDirectories, "*.cue")
            For Each foundfile In folderfilelist
                ' Placeholder cues under dummy_cues are skipped.
                If InStr(foundfile, "dummy_cues") = 0 Then

                    Dim mycue As System.IO.StreamReader
                    mycue = My.Computer.FileSystem.OpenTextFileReader(foundfile)
                    Do While mycue.EndOfStream = False
                        line_input = mycue.ReadLine()
                        ' InStr returns a position, and any nonzero position counts as True.
                        ' Example: FILE "Foo (Track 2).bin" BINARY becomes Foo (Track 2).bin once
                        ' the keywords and quotes are removed and the result is trimmed.
                        If InStr(line_input, "BINARY") Then
                            bin_name = Trim(line_input.Replace("BINARY", "").Replace("FILE", "").Replace(Chr(34), ""))

                            Dim filename As String
                            filename = Split(foundfile, IO.Path.DirectorySeparatorChar)(Split(foundfile, IO.Path.DirectorySeparatorChar).Count - 1)
                            ' Example: with txtPath "D:\Games", "D:\Games\Foo\Foo.cue" loses the
                            ' root prefix and then the file name, leaving "Foo\".
                            folder_path = foundfile.Replace(txtPath.Text & IO.Path.DirectorySeparatorChar, "").Replace(filename, "")
                            Debug.Print("test: " & folder_path & bin_name)
                            referenced_bin_list.Add(folder_path & bin_name)
                        End If
                    Loop
                    mycue.Close()
                End If
            Next
        End If

        If chkBinsExist.Checked = False Then
            Dim folderfilelist As IReadOnlyCollection(Of String) = My.Computer.FileSystem.GetFiles(txtPath.Text, FileIO.SearchOption.SearchTopLevelOnly, "*.cue")
            For Each foundfile In folderfilelist
                Dim mycue As System.IO.StreamReader
                mycue = My.Computer.FileSystem.OpenTextFileReader(foundfile)
                Do While mycue.EndOfStream = False
                    line_input = mycue.ReadLine()
                    If InStr(line_input, "BINARY") Then
                        bin_name = Trim(line_input.Replace("BINARY", "").Replace("FILE", "").Replace(Chr(34), ""))
                        ' Root cues add the bare name, which matches the relative path of a bin
                        ' that sits at the root.
                        referenced_bin_list.Add(bin_name)
                    End If
                Loop
                mycue.Close()
            Next
        End If
        Dim bin_not_referenced_ctr As Int32 = 0
        Dim binfiles As IReadOnlyCollection(Of String) = My.Computer.FileSystem.GetFiles(txtPath.Text, FileIO.SearchOption.SearchAllSubDirectories, "*.bin")
        Dim sfn As String
        sfn = ""
        referenced_bin_list.Add("3n test\3n test.bin")
        For Each foundfile In binfiles
            ' The bin's path relative to txtPath, such as "Foo\Foo.bin", or "Bar.bin" for a root
            ' bin, in the same form as the list entries.
            sfn = foundfile.Replace(txtPath.Text & IO.Path.DirectorySeparatorChar, "")
            Debug.Print("short:" & sfn)

            ' A bin counts as referenced only if some entry equals its relative path; a bin named
            ' by two cues simply appears twice in the list.
            If Not referenced_bin_list.Exists(Function(value) value = sfn) Then
                'sfn is not in referenced_bin_list
                Debug.Print(sfn & "  is not referenced")
                ' The heading is written once, before the first unreferenced bin.
                If bin_not_referenced_ctr = 0 Then txtOutput.AppendText(vbCrLf & Chr(9) & "Non-Referenced Bins:")
                txtOutput.AppendText(vbCrLf & Chr(9) & Chr(9) & sfn & " is not referenced.")
                bin_not_referenced_ctr = bin_not_referenced_ctr + 1
            End If
        Next
        If bin_not_referenced_ctr > 0 Then txtOutput.AppendText(vbCrLf & Chr(9) & bin_not_referenced_ctr & " unreferenced Bin files.")
    End Sub
    ''' <summary>
    ''' Rebuilds the dummy_cues folder under txtPath. Its top-level files are deleted, or the folder
    ''' is created, and then, for each cue in the list that sits in a subfolder other than
    ''' dummy_cues, a file with the same name and the text "dummy_cue" is written there. Cues of the
    ''' same name in different folders share one file, which is overwritten, while cuecounter still
    ''' counts each of them.
    ''' </summary>
    Sub create_dummy_cues(ByVal folderfilelist As IReadOnlyCollection(Of String))
        Dim cuecounter As Int32 = 0


        If My.Computer.FileSystem.DirectoryExists(txtPath.Text & IO.Path.DirectorySeparatorChar & "dummy_cues") Then
            'empty directory
            Dim movingfile As String
            ' GetFiles without a search option looks only at the top level, so subfolders of
            ' dummy_cues and their files stay.
            For Each movingfile In My.Computer.FileSystem.GetFiles(txtPath.Text & IO.Path.DirectorySeparatorChar & "dummy_cues")
                Debug.Print("file - " & movingfile)
                My.Computer.FileSystem.DeleteFile(movingfile)
            Next
        Else
            My.Computer.FileSystem.CreateDirectory(txtPath.Text & IO.Path.DirectorySeparatorChar & "dummy_cues")
        End If


        For Each foundfile In folderfilelist
            Dim folderfile As String = ""
            Dim folderfilebits As String() = Nothing
            Dim folderpath As String = ""

            folderfilebits = Split(foundfile, IO.Path.DirectorySeparatorChar)
            folderfile = folderfilebits(folderfilebits.Count - 1)
            Debug.Print("filename = " & folderfile)
            folderpath = Mid(foundfile, 1, Len(foundfile) - Len(folderfile))
            Debug.Print("folderpath = " & folderpath)
            Debug.Print(InStr(folderpath, "dummy_cues"))
            ' Root cues and the placeholders themselves get no dummy cue.
            If folderpath <> txtPath.Text & IO.Path.DirectorySeparatorChar And InStr(folderpath, "dummy_cues") = 0 Then
                cuecounter = cuecounter + 1

                Debug.Print("writing dummy cue  " & txtPath.Text & "\dummy_cues\" & folderfile)
                ' append is False, so an existing file of that name is replaced.
                My.Computer.FileSystem.WriteAllText(txtPath.Text & IO.Path.DirectorySeparatorChar & "dummy_cues" & IO.Path.DirectorySeparatorChar & folderfile, "dummy_cue", False)


            End If
        Next
        txtOutput.AppendText(vbCrLf & "Dummy Cues Created: " & cuecounter)
    End Sub

    ''' <summary>
    ''' Reports bins in a set folder whose names do not follow the folder name. A bin without
    ''' "(track" must be exactly &lt;folder&gt;.bin, and a track bin must contain "&lt;folder&gt;
    ''' (track ", compared in lower case. With chkFixBinNames ticked each one is renamed in place.
    ''' bad_case counts the issues for the closing summary and decides when the folder heading is
    ''' printed.
    ''' </summary>
    Sub check_bin_names(ByVal cue_filename As String, ByVal cue_folder As String)
        Debug.Print(cue_filename)
        Application.DoEvents()
        Dim bad_case As Int32 = 0
        Dim errors As Int32 = 0
        Dim folderfilebits As String() = Split(cue_folder, IO.Path.DirectorySeparatorChar)
        ' cue_folder ends in a separator, so the split's last piece is empty and the folder name
        ' is the piece before it; "D:\Games\Foo\" gives "Foo".
        Dim short_folder As String = folderfilebits(folderfilebits.Count - 2)
        Debug.Print("short folder = " & short_folder)
        For Each foundfile In My.Computer.FileSystem.GetFiles(cue_folder, FileIO.SearchOption.SearchTopLevelOnly, "*.bin")
            Debug.Print("non-track, checking " & foundfile & " for " & cue_folder & short_folder & ".bin")
            ' This is a whole-path match: in folder "Foo", "D:\Games\Foo\Foo.bin" passes while
            ' "D:\Games\Foo\Game.bin" is flagged.
            If InStr(LCase(foundfile), "(track") = 0 And Not foundfile = cue_folder & short_folder & ".bin" Then
                If bad_case = 0 Then txtOutput.AppendText(vbCrLf & Chr(9) & "Bins Match Folder: " & cue_folder)
                txtOutput.AppendText(vbCrLf & Chr(9) & Chr(9) & "Bin File " & foundfile.Replace(cue_folder, "") & " needs renamed to " & short_folder & ".bin")
                bad_case = bad_case + 1
                If chkFixBinNames.Checked Then
                    ' RenameFile takes a bare new name and keeps the file in its folder.
                    My.Computer.FileSystem.RenameFile(foundfile, short_folder & ".bin")
                    txtOutput.AppendText(vbCrLf & Chr(9) & Chr(9) & "Renamed..")
                    errors = errors + 1
                End If
            End If
            'Does Bin have (Track XX) filename format?
            If InStr(LCase(foundfile), "(track") > 0 And InStr(LCase(foundfile), LCase(cue_folder & short_folder & " (track ")) = 0 Then
                ' track_info keeps the original text from "(track" to the end, so "Game (Track
                ' 2).bin" gives "(Track 2).bin" and the new name "Foo (Track 2).bin".
                Dim track_info As String = Mid(foundfile, InStr(LCase(foundfile), "(track"))
                Debug.Print("track_info=" & track_info)
                If bad_case = 0 Then txtOutput.AppendText(vbCrLf & Chr(9) & "Bins Match Folder: " & cue_folder)
                txtOutput.AppendText(vbCrLf & Chr(9) & Chr(9) & "TBin file " & foundfile.Replace(cue_folder, "") & " needs renamed to " & short_folder & " " & track_info)
                bad_case = bad_case + 1
                If chkFixBinNames.Checked Then
                    My.Computer.FileSystem.RenameFile(foundfile, short_folder & " " & track_info)
                    txtOutput.AppendText(vbCrLf & Chr(9) & Chr(9) & "Renamed..")
                    errors = errors + 1
                End If
            End If

        Next

        If bad_case > 0 Then txtOutput.AppendText(vbCrLf & Chr(9) & "Found " & bad_case & " issues")
    End Sub


    ''' <summary>
    ''' Checks that a folder cue is named &lt;folder&gt;.cue and renames it when chkFixCueNames is
    ''' ticked. cue_filename is ByRef and is set to the new name, so the caller carries on with the
    ''' renamed file; "Foo\game.cue" becomes "Foo\Foo.cue".
    ''' </summary>
    Sub check_cue_names(ByRef cue_filename As String, ByVal cue_folder As String)
        If InStr(cue_folder, "dummy_cues") Then Exit Sub
        Debug.Print(cue_filename)
        Application.DoEvents()
        Dim folderfilebits As String() = Split(cue_folder, IO.Path.DirectorySeparatorChar)
        Dim short_folder As String = folderfilebits(folderfilebits.Count - 2)
        Debug.Print("short folder = " & short_folder)
        If cue_filename <> short_folder & ".cue" Then
            txtOutput.AppendText(vbCrLf & Chr(9) & "Cues Match Folder: " & cue_folder)
            txtOutput.AppendText(vbCrLf & Chr(9) & Chr(9) & "Cue File " & cue_filename & " needs renamed to " & short_folder & ".cue")
            If chkFixCueNames.Checked Then
                My.Computer.FileSystem.RenameFile(cue_folder & cue_filename, short_folder & ".cue")
                cue_filename = short_folder & ".cue"
                txtOutput.AppendText(vbCrLf & Chr(9) & Chr(9) & "Renamed..")
            End If
        End If

    End Sub
    ''' <summary>
    ''' Looks at every subfolder at any depth under txtPath, but not at txtPath itself, and reports
    ''' each one that holds .bin files but no .cue. With chkFixCuesExist ticked, cmbCueFiles index 0
    ''' writes a cue through create_playstation_cue, and index 1 does nothing.
    ''' </summary>
    Sub ensure_every_bin_folder_has_cue()

        Dim cueFiles As IReadOnlyCollection(Of String) = New String() {""}
        Dim binfiles As IReadOnlyCollection(Of String) = New String() {""}

        Dim folderlist As IReadOnlyCollection(Of String) = My.Computer.FileSystem.GetDirectories(txtPath.Text, FileIO.SearchOption.SearchAllSubDirectories)
        For Each folder As String In folderlist
            Debug.Print("Checking folder - " & folder)
            cueFiles = My.Computer.FileSystem.GetFiles(folder, FileIO.SearchOption.SearchTopLevelOnly, "*.cue")
            Debug.Print("cue count: " & cueFiles.Count)

            If cueFiles.Count = 0 Then
                binfiles = My.Computer.FileSystem.GetFiles(folder, FileIO.SearchOption.SearchTopLevelOnly, "*.bin")
                If binfiles.Count > 0 Then
                    txtOutput.AppendText(vbCrLf & Chr(9) & "Missing Cue File")
                    txtOutput.AppendText(vbCrLf & Chr(9) & Chr(9) & binfiles.Count & " Bin Files exist in " & folder & ", But no .cue exists..")
                    Debug.Print(binfiles.Count & " Bin Files exist in " & folder & ", But no .cue exists..")
                    If chkFixCuesExist.Checked Then
                        Select Case cmbCueFiles.SelectedIndex
                            Case 0 'Playstation style
                                create_playstation_cue(folder)
                            Case 1


                        End Select
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Writes &lt;folder&gt;.cue for a folder of bins, putting the bins in track order. The first
    ''' bin whose name lacks "(Track" becomes track 1, and the others are then taken by their track
    ''' numbers. Example: "Foo.bin", "Foo (Track 2).bin" and "Foo (Track 03).bin" give tracks 1, 2
    ''' and 3. A folder with a second non-track bin gets no cue, because no track number ever
    ''' matches that bin.
    ''' </summary>
    Sub create_playstation_cue(ByVal foldername As String)
        Dim cues_in_order As New List(Of String)
        Dim found_track_1 As Boolean = False
        Dim binfiles As IReadOnlyList(Of String) = My.Computer.FileSystem.GetFiles(foldername, FileIO.SearchOption.SearchTopLevelOnly, "*.bin")
        txtOutput.AppendText(vbCrLf & Chr(9) & "Writing Cue file in " & foldername)
        'find non-track bin and make 1st track
        found_track_1 = False

        For ctr = 0 To binfiles.Count - 1
            Debug.Print(binfiles(ctr) & "  " & InStr(binfiles(ctr), "(Track"))
            If InStr(binfiles(ctr), "(Track") = 0 Then
                cues_in_order.Add(binfiles(ctr))
                found_track_1 = True
                Exit For
            End If
        Next
        If found_track_1 = False Then txtOutput.AppendText(vbCrLf & Chr(9) & Chr(9) & "non-track bin was not found.")

        Dim track_search As Int32 = cues_in_order.Count + 1
        If binfiles.Count > cues_in_order.Count Then
            ' Every remaining bin must carry a track number, counting up without gaps from 2 after
            ' a non-track bin, or from 1 when there is none. The first missing number stops the
            ' whole cue from being written.
            Do Until cues_in_order.Count = binfiles.Count
                found_track_1 = False

                For ctr = 0 To binfiles.Count - 1
                    ' Both "(Track 3)" and the zero-padded "(Track 03)" match, and the first
                    ' matching bin in the folder listing is taken.
                    If InStr(binfiles(ctr), "(Track " & track_search & ")") Or InStr(binfiles(ctr), "(Track 0" & track_search & ")") Then
                        found_track_1 = True
                        track_search = track_search + 1
                        cues_in_order.Add(binfiles(ctr))
                        Exit For
                    End If
                Next
                If found_track_1 = False Then
                    txtOutput.AppendText(vbCrLf & Chr(9) & Chr(9) & "Could not find Track " & track_search & ". cannot write cue.")
                    Exit Sub
                End If
            Loop
        End If
        'Shortfoldername
        Dim shortfoldername As String
        Dim folderfilebits As String() = Split(foldername, IO.Path.DirectorySeparatorChar)
        ' GetDirectories gives paths without a trailing separator, so the last piece is the folder
        ' name.
        shortfoldername = folderfilebits(folderfilebits.Count - 1)
        Dim mynewcue As System.IO.StreamWriter
        ' The second argument is append, so False replaces any existing file of that name.
        mynewcue = My.Computer.FileSystem.OpenTextFileWriter(foldername & IO.Path.DirectorySeparatorChar & shortfoldername & ".cue", False)
        For ctr = 0 To cues_in_order.Count - 1
            Debug.Print(cues_in_order.Item(ctr))
            ' The bin name is written in quotes, as names with spaces need. The readers here strip
            ' quotes and the FILE/BINARY keywords.
            mynewcue.WriteLine("FILE " & Chr(34) & cues_in_order.Item(ctr).Replace(foldername & IO.Path.DirectorySeparatorChar, "") & Chr(34) & " BINARY")
            ' The first bin is written as a MODE2/2352 data track even when it was chosen by its
            ' track number. Later bins become AUDIO tracks with INDEX 00 at 00:00:00 and INDEX 01
            ' two seconds in, at 00:02:00.
            If ctr = 0 Then
                mynewcue.WriteLine("  TRACK 01 MODE2/2352")
                mynewcue.WriteLine("    INDEX 01 00:00:00")
            Else
                ' The track number is ctr + 1, padded to two digits, so ctr 1 gives TRACK 02.
                mynewcue.WriteLine("  TRACK " & String.Format("{0:00}", ctr + 1) & " AUDIO")
                mynewcue.WriteLine("    INDEX 00 00:00:00")
                mynewcue.WriteLine("    INDEX 01 00:02:00")
            End If
        Next
        mynewcue.Close()
    End Sub
    ''' <summary>
    ''' Checks a root cue: each bin named on a BINARY line must exist beside the cue under exactly
    ''' that name. Every named bin is added to referenced_bin_list in bare form, so
    ''' get_unreferenced_bins need not reread root cues while this check is ticked. It only reports
    ''' and changes no files.
    ''' </summary>
    Sub open_file_check_bins_exist(ByVal cue_filename As String, ByVal cue_folder As String)
        Debug.Print(cue_filename)
        Application.DoEvents()

        Dim line_input As String = ""
        Dim bin_name As String = ""
        Dim bin_ctr As Int32 = 0

        Dim bin_file_error As Boolean = False

        Dim mycue As System.IO.StreamReader
        mycue = My.Computer.FileSystem.OpenTextFileReader(cue_folder & cue_filename)
        Do While mycue.EndOfStream = False
            line_input = mycue.ReadLine()
            If InStr(line_input, "BINARY") Then
                bin_ctr = bin_ctr + 1
                bin_name = Trim(line_input.Replace("BINARY", "").Replace("FILE", "").Replace(Chr(34), ""))
                referenced_bin_list.Add(bin_name)
                Debug.Print("checking " & cue_folder & bin_name)
                If My.Computer.FileSystem.FileExists(cue_folder & bin_name) = False Then
                    ' The cue's heading is printed once, before its first missing bin.
                    If bin_file_error = False Then txtOutput.AppendText(vbCrLf & Chr(9) & "Error in " & cue_folder & cue_filename)
                    txtOutput.AppendText(vbCrLf & Chr(9) & Chr(9) & bin_name & "   does not exist...")
                    bin_file_error = True
                End If
            End If
        Loop
        mycue.Close()
        If bin_file_error Then txtOutput.AppendText(vbCrLf & "Bins Missing, possibly Fixable.. Automating Root folder fixes is dangerous.")

    End Sub
    ''' <summary>
    ''' Checks a folder cue's BINARY lines against the .bin files in its folder and, with
    ''' chkFixCueReferenceFolderBins ticked, repairs what it can. A bin that differs only in letter
    ''' case is renamed to the cue's spelling. A missing bin is paired with a single likely
    ''' candidate, and rewrite_cue writes those pairs into the cue once reading ends. Each name,
    ''' original or replacement, is added to referenced_bin_list in root-relative form.
    ''' </summary>
    Sub open_file_check_bins_are_in_folder(ByVal cue_filename As String, ByVal cue_folder As String)
        Debug.Print("open_file_check_bins_are_in_folder  " & cue_filename & ", " & cue_folder)
        Application.DoEvents()

        Dim line_input As String = ""
        Dim bin_name As String = ""
        Dim bin_case_correct As String = ""
        Dim bin_ctr As Int32 = 0
        Dim bin_ctr_folder As Int32 = 0
        Dim bin_file_error As Boolean = False
        Dim ctr_dir_bins As Int32 = 0
        Dim ctr_replacement As Int32 = 0
        Dim replacement_from_list As New List(Of String)
        Dim replacement_to_list As New List(Of String)
        Dim bin_case_found As Boolean = False
        Dim test_folder_name As String = ""
        Dim binfiles As IReadOnlyCollection(Of String) = My.Computer.FileSystem.GetFiles(cue_folder, FileIO.SearchOption.SearchTopLevelOnly, "*.bin")

        Dim mycue As System.IO.StreamReader
        mycue = My.Computer.FileSystem.OpenTextFileReader(cue_folder & cue_filename)
        Do While mycue.EndOfStream = False
            line_input = mycue.ReadLine()
            If InStr(line_input, "BINARY") Then
                bin_ctr = bin_ctr + 1
                bin_name = Trim(line_input.Replace("BINARY", "").Replace("FILE", "").Replace(Chr(34), ""))

                ' test_folder_name is the folder relative to txtPath, with its trailing separator,
                ' such as "Foo\", so the entries read "Foo\Foo.bin".
                test_folder_name = cue_folder.Replace(txtPath.Text & IO.Path.DirectorySeparatorChar, "")
                referenced_bin_list.Add(test_folder_name & bin_name)
                Debug.Print("test-Add: " & test_folder_name & bin_name)
                Debug.Print("checking " & cue_folder & bin_name)
                bin_case_found = False
                For Each bin_file As String In binfiles
                    ' Compared in lower case so that a bin differing only in letter case is still
                    ' found; the first such file wins.
                    If LCase(bin_file) = LCase(cue_folder & bin_name) Then
                        bin_case_found = True
                        bin_case_correct = bin_file
                        Debug.Print("Found match: " & bin_file & "   " & cue_folder & bin_name)
                        Exit For
                    End If
                Next

                If bin_case_found = True Then
                    'bin_name was found, ignoring case
                    If Not bin_case_correct = cue_folder & bin_name Then
                        'Basically bin case is wrong, but is fixable.
                        If bin_file_error = False Then txtOutput.AppendText(vbCrLf & Chr(9) & "Cue file contains bins in folder: " & cue_folder & cue_filename)
                        txtOutput.AppendText(vbCrLf & Chr(9) & Chr(9) & "Case Mismatch on: " & bin_case_correct)
                        bin_ctr_folder = bin_ctr_folder + 1
                        bin_file_error = True

                        If chkFixCueReferenceFolderBins.Checked Then
                            ' The rename goes through an intermediate "temp_" name, and only the
                            ' second step gives the file the cue's spelling: "foo.bin" becomes
                            ' "temp_Foo.bin" and then "Foo.bin".
                            My.Computer.FileSystem.RenameFile(bin_case_correct, "temp_" & bin_name)
                            My.Computer.FileSystem.RenameFile(cue_folder & "temp_" & bin_name, bin_name)
                            txtOutput.AppendText(vbCrLf & Chr(9) & Chr(9) & "Renamed to: " & bin_name)
                        End If
                    End If


                Else
                    If bin_file_error = False Then txtOutput.AppendText(vbCrLf & Chr(9) & "Cue file contains bins in folder: " & cue_folder & cue_filename)
                    txtOutput.AppendText(vbCrLf & Chr(9) & Chr(9) & bin_name & "   does not exist...")
                    bin_ctr_folder = bin_ctr_folder + 1
                    If chkFixCueReferenceFolderBins.Checked Then


                        ' For a missing non-track bin, the folder's one bin without "(track" in
                        ' its name is taken as the match; when there are none or several, the
                        ' result is only reported.
                        If InStr(LCase(bin_name), "(track") = 0 Then
                            'track bin issue possibly. Try and find file that is not a (track
                            ctr_dir_bins = 0
                            Dim ctr_filename As String = ""

                            For Each filename As String In binfiles
                                If InStr(LCase(filename), "(track") = 0 Then
                                    ctr_filename = filename.Replace(cue_folder, "")
                                    ctr_dir_bins = ctr_dir_bins + 1
                                End If
                            Next

                            Select Case ctr_dir_bins
                                Case 0
                                    txtOutput.AppendText(vbCrLf & Chr(9) & Chr(9) & "Could not find a match for non-Track bin")
                                Case 1
                                    'replacer
                                    replacement_from_list.Add(bin_name)
                                    replacement_to_list.Add(ctr_filename)
                                    ' The replacement name is also marked as referenced, so
                                    ' get_unreferenced_bins does not report it; the missing name
                                    ' stays in the list as well.
                                    referenced_bin_list.Add(test_folder_name & ctr_filename)
                                    ctr_replacement = ctr_replacement + 1
                                    txtOutput.AppendText(vbCrLf & Chr(9) & Chr(9) & "Probable Match: " & ctr_filename)
                                Case Is > 1
                                    txtOutput.AppendText(vbCrLf & Chr(9) & Chr(9) & "Too many matches for non-Track bin")
                            End Select

                        Else
                            'only function 1 track - all but root tracks have (Track XX) filename syntax.

                            Dim track_num_position As Int32
                            track_num_position = InStr(LCase(bin_name), "(track")
                            ' Example: "Game (Track 3).bin" gives "(track 3).bin", and stripping
                            ' "(track " and ")" leaves "3.bin", which Val reads as 3. The forms
                            ' searched for are then "(Track 3)" and "(Track 03)".
                            Dim track_number = Mid(bin_name, track_num_position).ToLower
                            Dim track_number_int As Int32
                            track_number_int = Val(track_number.Replace("(track ", "").Replace(")", ""))
                            Dim track_number_str1 As String
                            track_number_str1 = "(Track " & track_number_int & ")"
                            Dim track_number_str2 As String
                            track_number_str2 = "(Track " & String.Format("{0:00}", track_number_int) & ")"
                            Debug.Print("1: " & track_number_str1 & "  2:" & track_number_str2)
                            Debug.Print("trackinfo = " & track_number)

                            'look for 1st str or 2nd
                            ctr_dir_bins = 0
                            Dim ctr_filename As String = ""

                            For Each filename As String In binfiles
                                ' Or makes each file count once even when both forms are the same
                                ' string, as they are for track 10 and up.
                                If InStr(LCase(filename), LCase(track_number_str1)) > 0 Or InStr(LCase(filename), LCase(track_number_str2)) > 0 Then
                                    ctr_filename = filename.Replace(cue_folder, "")
                                    ctr_dir_bins = ctr_dir_bins + 1
                                End If
                            Next

                            ' Only a single candidate becomes a replacement; with none or several,
                            ' the cue keeps its name for this bin.
                            Select Case ctr_dir_bins
                                Case 0
                                    txtOutput.AppendText(vbCrLf & Chr(9) & Chr(9) & "Could not find a match for Track bin")
                                Case 1
                                    'replacer
                                    replacement_from_list.Add(bin_name)
                                    replacement_to_list.Add(ctr_filename)
                                    referenced_bin_list.Add(test_folder_name & ctr_filename)
                                    ctr_replacement = ctr_replacement + 1
                                    txtOutput.AppendText(vbCrLf & Chr(9) & Chr(9) & "Probable Match: " & ctr_filename)
                                Case Is > 1
                                    txtOutput.AppendText(vbCrLf & Chr(9) & Chr(9) & "Too many matches for Track bin")
                            End Select
                        End If


                    End If
                    bin_file_error = True
                End If
            End If
        Loop
        mycue.Close()
        ' The rewrite runs only after the reader is closed, because rewrite_cue reopens the same
        ' file, first to read it and then to write it.
        If ctr_replacement > 0 Then
            rewrite_cue(cue_filename, cue_folder, replacement_from_list, replacement_to_list)
            txtOutput.AppendText(vbCrLf & Chr(9) & "Rewrote " & ctr_replacement & " filenames in cue.")
        End If
        ' When nothing was replaced, the number of .bin files in the folder is compared with the
        ' number of BINARY lines, and equal counts, such as 3 and 3, get the "Fixable.." line.
        If bin_file_error And ctr_replacement = 0 Then
            bin_ctr_folder = My.Computer.FileSystem.GetFiles(cue_folder, FileIO.SearchOption.SearchTopLevelOnly, "*.bin").Count
            If bin_ctr_folder = bin_ctr Then
                txtOutput.AppendText(vbCrLf & Chr(9) & "Fixable.. " & bin_ctr_folder & " bin(s) exists in cue and directory..")
            End If


        End If

    End Sub
    ''' <summary>
    ''' Replaces each wrong_name with the correct_name at the same index, as plain substrings on
    ''' every line, and then writes all the lines back over the cue. The two lists must be the same
    ''' length, or nothing is written. The whole file is held in cue_output so that the reader is
    ''' closed before the writer opens.
    ''' </summary>
    Sub rewrite_cue(ByVal cue_filename As String, ByVal cue_folder As String, ByVal wrong_name As List(Of String), ByVal correct_name As List(Of String))
        If Not wrong_name.Count = correct_name.Count Then
            txtOutput.AppendText(vbCrLf & Chr(9) & "Error Writing Cue.. Uneven Array of new/old names..")
            Exit Sub
        End If
        Dim cue_output As New List(Of String)
        Dim line_input As String = ""

        Dim mycue As System.IO.StreamReader
        mycue = My.Computer.FileSystem.OpenTextFileReader(cue_folder & cue_filename)
        Do While mycue.EndOfStream = False
            line_input = mycue.ReadLine()
            For ctr = 0 To wrong_name.Count - 1
                If InStr(line_input, wrong_name(ctr)) Then
                    line_input = line_input.Replace(wrong_name(ctr), correct_name(ctr))
                End If
            Next
            cue_output.Add(line_input)

        Loop
        mycue.Close()

        Dim mynewcue As System.IO.StreamWriter
        mynewcue = My.Computer.FileSystem.OpenTextFileWriter(cue_folder & cue_filename, False)
        For ctr = 0 To cue_output.Count - 1
            mynewcue.WriteLine(cue_output.Item(ctr))
        Next
        mynewcue.Close()
    End Sub

    Private Sub chkMoveFiles_CheckedChanged(sender As Object, e As EventArgs) Handles chkMoveFiles.CheckedChanged
        ' The chkFixMoveFiles box and the layout list can be used only while this check is on.
        chkFixMoveFiles.Enabled = chkMoveFiles.Checked
        cmbMoveFiles.Enabled = chkMoveFiles.Checked
        ' An unset list (index -1) would match no Case in move_files, so index 0 is chosen.
        If cmbMoveFiles.SelectedIndex = -1 Then cmbMoveFiles.SelectedIndex = 0
    End Sub

    Private Sub chkBinNames_CheckedChanged(sender As Object, e As EventArgs) Handles chkBinNames.CheckedChanged
        chkFixBinNames.Enabled = chkBinNames.Checked
    End Sub

    Private Sub chkCueNames_CheckedChanged(sender As Object, e As EventArgs) Handles chkCueNames.CheckedChanged
        chkFixCueNames.Enabled = chkCueNames.Checked
    End Sub

    Private Sub chkBinsExist_CheckedChanged(sender As Object, e As EventArgs) Handles chkBinsExist.CheckedChanged

    End Sub

    Private Sub chkCuesExist_CheckedChanged(sender As Object, e As EventArgs) Handles chkCuesExist.CheckedChanged
        chkFixCuesExist.Enabled = chkCuesExist.Checked
        cmbCueFiles.Enabled = chkCuesExist.Checked
        ' Index 0 selects the only layout that ensure_every_bin_folder_has_cue acts on.
        If cmbCueFiles.SelectedIndex = -1 Then cmbCueFiles.SelectedIndex = 0
    End Sub

    Private Sub chkCueReferenceFolderBins_CheckedChanged(sender As Object, e As EventArgs) Handles chkCueReferenceFolderBins.CheckedChanged
        chkFixCueReferenceFolderBins.Enabled = chkCueReferenceFolderBins.Checked
    End Sub
End Class
