<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Shows a real Form1 over a temporary folder of its own and drives it as a user would.
''' </summary>
Public Class FormHarness
    Implements IDisposable

    Public ReadOnly Root As String = IO.Path.Combine(IO.Path.GetTempPath(), "cuefixer-" & Guid.NewGuid().ToString("N"))
    Public ReadOnly Form As New Form1()

    Public Sub New()
        IO.Directory.CreateDirectory(Root)
        Form.Show()
    End Sub

    Public Function Find(name As String) As Control
        Return Form.Controls.Find(name, True)(0)
    End Function

    Public Sub Tick(ParamArray names As String())
        For Each name In names
            CType(Find(name), CheckBox).Checked = True
        Next
    End Sub

    ''' <summary>Writes a file at a path relative to Root, creating its folder.</summary>
    Public Sub Write(relative As String, Optional text As String = "")
        Dim path = IO.Path.Combine(Root, relative)
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(path))
        IO.File.WriteAllText(path, text)
    End Sub

    ''' <summary>A cue sheet naming each bin in a FILE line.</summary>
    Public Shared Function Cue(ParamArray bins As String()) As String
        Return String.Join(vbCrLf, bins.Select(Function(bin) "FILE """ & bin & """ BINARY" & vbCrLf & "  TRACK 01 MODE2/2352"))
    End Function

    ''' <summary>The file names in a folder relative to Root, sorted.</summary>
    Public Function Files(Optional relative As String = "") As String()
        Return IO.Directory.GetFiles(IO.Path.Combine(Root, relative)).Select(Function(f) IO.Path.GetFileName(f)).OrderBy(Function(f) f, StringComparer.Ordinal).ToArray()
    End Function

    ''' <summary>Sets the folder as Browse does, presses Scan Files and returns txtOutput.</summary>
    Public Function Scan() As String
        Find("txtPath").Text = Root
        Find("cmdScan").Enabled = True
        CType(Find("cmdScan"), Button).PerformClick()
        Return Find("txtOutput").Text
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Form.Dispose()
        IO.Directory.Delete(Root, True)
    End Sub
End Class
