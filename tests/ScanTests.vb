''' <summary>
''' Each test gets a fresh temporary root from FormHarness, writes cue and bin files into it, ticks
''' check boxes, presses Scan Files, and then checks txtOutput, the cue labels and the files left on
''' disk. A check box on its own only reports, while ticking its chkFix partner makes the same scan
''' change files. Several tests scan twice in one harness, so the second scan sees what the first
''' one changed or what the test edited in between.
''' </summary>
Public Class ScanTests
    <Fact>
    Public Sub Cue_structure_and_count_follow_where_cues_are()
        Using ui As New FormHarness()
            ' With no cue anywhere, the label reads "No Cues Exist" and the output lacks "Finished
            ' Scan", unlike the folder-only scan further down.
            Dim output = ui.Scan()
            Assert.Equal("No Cues Exist", ui.Find("lblCueStruct").Text)
            Assert.DoesNotContain("Finished Scan", output)

            ' One root cue gives a count of 1 and the root-only structure, and the folder cue
            ' added next raises them to 2 and root and folders.
            ui.Write("Root.cue", FormHarness.Cue("Root.bin"))
            ui.Scan()
            Assert.Equal("Cues exist in root", ui.Find("lblCueStruct").Text)
            Assert.Equal("1", ui.Find("lblCueCount").Text)

            ui.Write("Foo/Foo.cue", FormHarness.Cue("Foo.bin"))
            ui.Scan()
            Assert.Equal("Cues exist in root and folders", ui.Find("lblCueStruct").Text)
            Assert.Equal("2", ui.Find("lblCueCount").Text)

            ' With the root cue removed only a folder cue is left, and this scan does reach
            ' "Finished Scan".
            IO.File.Delete(IO.Path.Combine(ui.Root, "Root.cue"))
            Assert.Contains("Finished Scan", ui.Scan())
            Assert.Equal("Cues exist in folders", ui.Find("lblCueStruct").Text)
            Assert.Equal("1", ui.Find("lblCueCount").Text)
        End Using
    End Sub

    <Fact>
    Public Sub Move_files_into_folders_reports_then_fixes()
        Using ui As New FormHarness()
            ' Foobar shares the prefix Foo, yet Foobar.bin must end up in its own folder and not
            ' follow Foo.cue. The first scan, with no fix box ticked, leaves all five files in
            ' root.
            ui.Write("Foo.cue", FormHarness.Cue("Foo.bin", "Foo (Track 2).bin"))
            ui.Write("Foo.bin")
            ui.Write("Foo (Track 2).bin")
            ui.Write("Foobar.cue", FormHarness.Cue("Foobar.bin"))
            ui.Write("Foobar.bin")
            ui.Tick("chkMoveFiles", "chkBinsExist", "chkCueReferenceFolderBins")

            Assert.Contains("Foo.cue needs to be moved to folder.", ui.Scan())
            Assert.Equal({"Foo (Track 2).bin", "Foo.bin", "Foo.cue", "Foobar.bin", "Foobar.cue"}, ui.Files())

            ' In the same harness with the fix ticked, each cue moves with the bins it names into
            ' a folder named after the cue, which empties root.
            ui.Tick("chkFixMoveFiles")
            Dim output = ui.Scan()
            Assert.Contains("Foo.cue Was Moved.", output)
            Assert.Contains("Finished Scan", output)
            Assert.Empty(ui.Files())
            Assert.Equal({"Foo (Track 2).bin", "Foo.bin", "Foo.cue"}, ui.Files("Foo"))
            Assert.Equal({"Foobar.bin", "Foobar.cue"}, ui.Files("Foobar"))
        End Using
    End Sub

    <Fact>
    Public Sub Move_files_to_root_leaves_dummy_cues()
        Using ui As New FormHarness()
            ui.Write("Foo/Foo.cue", FormHarness.Cue("Foo.bin"))
            ui.Write("Foo/Foo.bin")
            ui.Write("dummy_cues/Bar.cue", "dummy_cue")
            ui.Tick("chkMoveFiles", "chkFixMoveFiles", "chkCueReferenceFolderBins")
            ' Index 1 of cmbMoveFiles selects moving folder files up to root; StartTests shows
            ' that the list starts at index 0.
            CType(ui.Find("cmbMoveFiles"), ComboBox).SelectedIndex = 1

            Dim output = ui.Scan()
            Assert.Contains("Foo.cue needs to be moved to root.", output)
            Assert.Contains("Finished Scan", output)
            Assert.DoesNotContain("Bar.cue", output)
            Assert.Equal({"Foo.bin", "Foo.cue"}, ui.Files())
            ' Directory.GetFiles throws on a missing folder, so this also requires the emptied Foo
            ' folder to remain, while dummy_cues keeps Bar.cue unmoved.
            Assert.Empty(ui.Files("Foo"))
            Assert.Equal({"Bar.cue"}, ui.Files("dummy_cues"))
        End Using
    End Sub

    <Fact>
    Public Sub Bin_names_are_renamed_to_the_folder_name()
        Using ui As New FormHarness()
            ' The cue names Foo.bin but the folder holds Bar bins. Renaming follows the folder
            ' name and keeps the track suffix, so Bar (Track 2).bin becomes Foo (Track 2).bin,
            ' reported with the "TBin" message.
            ui.Write("Foo/Foo.cue", FormHarness.Cue("Foo.bin"))
            ui.Write("Foo/Bar.bin")
            ui.Write("Foo/Bar (Track 2).bin")
            ui.Tick("chkBinNames", "chkFixBinNames")

            Dim output = ui.Scan()
            Assert.Contains("Bin File Bar.bin needs renamed to Foo.bin", output)
            Assert.Contains("TBin file Bar (Track 2).bin needs renamed to Foo (Track 2).bin", output)
            Assert.Equal({"Foo (Track 2).bin", "Foo.bin", "Foo.cue"}, ui.Files("Foo"))
        End Using
    End Sub

    <Fact>
    Public Sub Cue_names_are_renamed_to_the_folder_name()
        Using ui As New FormHarness()
            ' bar.cue becomes Foo.cue, and the folder-bins check reports that new path, so in one
            ' scan the cue rename comes before that check reads the cue. No bin is created.
            ui.Write("Foo/bar.cue", FormHarness.Cue("Foo.bin"))
            ui.Tick("chkCueNames", "chkFixCueNames", "chkCueReferenceFolderBins")

            Dim output = ui.Scan()
            Assert.Contains("Cue File bar.cue needs renamed to Foo.cue", output)
            Assert.Contains("Cue file contains bins in folder: " & IO.Path.Combine(ui.Root, "Foo", "Foo.cue"), output)
            Assert.Equal({"Foo.cue"}, ui.Files("Foo"))
        End Using
    End Sub

    <Fact>
    Public Sub Referenced_bins_in_folders_are_renamed_or_rewritten_in_the_cue()
        Using ui As New FormHarness()
            ' There are three folders, one per case. Case differs only in letter case, so its bin
            ' is renamed. Track's cue says "(Track 2)" but the disk has "(Track 02)", so the cue
            ' is rewritten. Two has two candidate bins, so nothing changes.
            ui.Write("Case/Case.cue", FormHarness.Cue("Case.bin"))
            ui.Write("Case/case.bin")
            ui.Write("Track/Track.cue", FormHarness.Cue("Track.bin", "Track (Track 2).bin"))
            ui.Write("Track/Track.bin")
            ui.Write("Track/Track (Track 02).bin")
            Dim twoCandidates = FormHarness.Cue("Two.bin")
            ui.Write("Two/Two.cue", twoCandidates)
            ui.Write("Two/a.bin")
            ui.Write("Two/b.bin")
            ui.Tick("chkCueReferenceFolderBins", "chkFixCueReferenceFolderBins", "chkUnreferencedBins")

            Dim output = ui.Scan()
            Assert.Contains("2 unreferenced Bin files.", output)
            Assert.Contains("Case Mismatch on: " & IO.Path.Combine(ui.Root, "Case", "case.bin"), output)
            Assert.Equal({"Case.bin", "Case.cue"}, ui.Files("Case"))
            Assert.Contains("Probable Match: Track (Track 02).bin", output)
            Assert.Contains("Rewrote 1 filenames in cue.", output)
            ' Only the Track 2 FILE line changes, because Track.bin already matches, hence 1
            ' filename rewritten.
            Dim rewritten = IO.File.ReadAllText(IO.Path.Combine(ui.Root, "Track", "Track.cue"))
            Assert.Contains("FILE ""Track (Track 02).bin"" BINARY", rewritten)
            Assert.DoesNotContain("(Track 2)", rewritten)
            Assert.Contains("Too many matches for non-Track bin", output)
            ' Exact text equality shows that an ambiguous match leaves Two.cue untouched.
            Assert.Equal(twoCandidates, IO.File.ReadAllText(IO.Path.Combine(ui.Root, "Two", "Two.cue")))
        End Using
    End Sub

    <Fact>
    Public Sub Missing_cues_are_written_in_playstation_format_when_tracks_have_no_gap()
        Using ui As New FormHarness()
            ' Game gets a cue whose first bin is a MODE2/2352 data track from 00:00:00 and whose
            ' Track 2 bin is AUDIO, with INDEX 00 at 00:00:00 and INDEX 01 two seconds later at
            ' 00:02:00. The Tracks bins are written out of order, yet its cue must list Track 1
            ' first.
            ui.Write("Game/Game.bin")
            ui.Write("Game/Game (Track 2).bin")
            ui.Write("Tracks/Tracks (Track 2).bin")
            ui.Write("Tracks/Tracks (Track 1).bin")
            ' Gap has Track 3 but no Track 2, so no cue is written and its folder keeps only the
            ' two bins. Other already has a cue and is never mentioned.
            ui.Write("Gap/Gap.bin")
            ui.Write("Gap/Gap (Track 3).bin")
            ui.Write("Other/Other.cue", FormHarness.Cue("Other.bin"))
            ui.Tick("chkCuesExist", "chkFixCuesExist")

            Dim output = ui.Scan()
            Assert.Contains("2 Bin Files exist in " & IO.Path.Combine(ui.Root, "Game") & ", But no .cue exists..", output)
            Assert.Equal({"FILE ""Game.bin"" BINARY", "  TRACK 01 MODE2/2352", "    INDEX 01 00:00:00",
                          "FILE ""Game (Track 2).bin"" BINARY", "  TRACK 02 AUDIO", "    INDEX 00 00:00:00", "    INDEX 01 00:02:00"},
                         IO.File.ReadAllLines(IO.Path.Combine(ui.Root, "Game", "Game.cue")))
            Assert.Equal({"FILE ""Tracks (Track 1).bin"" BINARY", "FILE ""Tracks (Track 2).bin"" BINARY"},
                         IO.File.ReadAllLines(IO.Path.Combine(ui.Root, "Tracks", "Tracks.cue")).Where(Function(l) l.StartsWith("FILE")))
            Assert.Contains("Could not find Track 2. cannot write cue.", output)
            Assert.Equal({"Gap (Track 3).bin", "Gap.bin"}, ui.Files("Gap"))
            Assert.DoesNotContain("Other", output)
        End Using
    End Sub

    <Fact>
    Public Sub Referenced_bins_in_root_are_only_reported()
        Using ui As New FormHarness()
            ' The cue names two bins but only Foo.bin exists, so only the Track 2 bin is reported.
            ' chkBinsExist has no fix, so the files stay as they are.
            ui.Write("Foo.cue", FormHarness.Cue("Foo.bin", "Foo (Track 2).bin"))
            ui.Write("Foo.bin")
            ui.Tick("chkBinsExist")

            Dim output = ui.Scan()
            Assert.Contains("Foo (Track 2).bin   does not exist...", output)
            Assert.DoesNotContain("Foo.bin   does not exist...", output)
            Assert.Equal({"Foo.bin", "Foo.cue"}, ui.Files())
        End Using
    End Sub

    <Fact>
    Public Sub Unreferenced_bins_are_listed_whichever_check_read_the_cues()
        Using ui As New FormHarness()
            ui.Write("Foo.cue", FormHarness.Cue("Foo.bin"))
            ui.Write("Foo.bin")
            ui.Write("Stray.bin")
            ui.Write("Bar/Bar.cue", FormHarness.Cue("Bar.bin"))
            ui.Write("Bar/Bar.bin")
            ui.Write("Bar/Extra.bin")
            ui.Tick("chkUnreferencedBins")

            ' The expected lines are sorted ordinally, and the folder bin carries its folder and
            ' separator. Each pass compares the whole sequence, with the other cue-reading checks
            ' off and then on, so a bin listed twice or missed in either pass fails.
            Dim expected = {"Bar" & IO.Path.DirectorySeparatorChar & "Extra.bin is not referenced.", "Stray.bin is not referenced."}
            For Each otherChecks In {False, True}
                CType(ui.Find("chkCueReferenceFolderBins"), CheckBox).Checked = otherChecks
                CType(ui.Find("chkBinsExist"), CheckBox).Checked = otherChecks
                Dim listed = ui.Scan().Split({vbCrLf}, StringSplitOptions.None).Where(Function(l) l.EndsWith(" is not referenced.")).Select(Function(l) l.Trim()).OrderBy(Function(l) l, StringComparer.Ordinal)
                Assert.Equal(expected, listed)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub Dummy_cues_follow_folder_cues_across_scans()
        Using ui As New FormHarness()
            ' Only folder cues get dummies: two folders give 2 and the root cue gives none, each
            ' dummy holding the text dummy_cue.
            ui.Write("Root.cue", FormHarness.Cue("Root.bin"))
            ui.Write("Foo/Foo.cue", FormHarness.Cue("Foo.bin"))
            ui.Write("Bar/Bar.cue", FormHarness.Cue("Bar.bin"))
            ui.Tick("chkCreateDummyCues")

            Assert.Contains("Dummy Cues Created: 2", ui.Scan())
            Assert.Equal({"Bar.cue", "Foo.cue"}, ui.Files("dummy_cues"))
            Assert.Equal("dummy_cue", IO.File.ReadAllText(IO.Path.Combine(ui.Root, "dummy_cues", "Foo.cue")))

            ' After Foo.cue is renamed, the next scan keeps the count at 2 and replaces the stale
            ' Foo.cue dummy with Renamed.cue.
            IO.File.Move(IO.Path.Combine(ui.Root, "Foo", "Foo.cue"), IO.Path.Combine(ui.Root, "Foo", "Renamed.cue"))
            Assert.Contains("Dummy Cues Created: 2", ui.Scan())
            Assert.Equal({"Bar.cue", "Renamed.cue"}, ui.Files("dummy_cues"))
        End Using
    End Sub
End Class
