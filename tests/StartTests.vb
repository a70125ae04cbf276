''' <summary>
''' Opens a fresh Form1 and checks its start state: Scan Files is disabled, each fix check box stays
''' disabled until its matching check box is ticked, and both combo boxes are enabled with their
''' first entry selected.
''' </summary>
Public Class StartTests
    <Fact>
    Public Sub Form_opens_and_each_check_enables_its_fix()
        Using ui As New FormHarness()
            Assert.False(ui.Find("cmdScan").Enabled)
            Dim fixes = {({"chkMoveFiles", "chkFixMoveFiles"}), ({"chkCuesExist", "chkFixCuesExist"}), ({"chkBinNames", "chkFixBinNames"}),
                         ({"chkCueNames", "chkFixCueNames"}), ({"chkCueReferenceFolderBins", "chkFixCueReferenceFolderBins"})}
            For Each pair In fixes
                Assert.False(ui.Find(pair(1)).Enabled)
                ui.Tick(pair(0))
                Assert.True(ui.Find(pair(1)).Enabled, pair(1))
            Next
            For Each list In {"cmbMoveFiles", "cmbCueFiles"}
                Assert.True(ui.Find(list).Enabled)
                Assert.Equal(0, CType(ui.Find(list), ComboBox).SelectedIndex)
            Next
        End Using
    End Sub
End Class
