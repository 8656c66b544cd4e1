Imports System.IO

Public Class TrashTest

    <Fact>
    Public Sub SendsSelectedFileToTheTrashAndDropsItsRow()
        Dim data As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        ' XDG_DATA_HOME points at a new temp folder, so the freedesktop trash layout, Trash/files
        ' and Trash/info, is created where the test can read it back.
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", data)
        Dim main = Opened("a.txt", "apple", "b.txt", "banana")
        Dim folder As String = main.ToolStripStatusLabel1.Text
        Row(main, "a.txt").Selected = True
        main.Button3.PerformClick()
        Assert.False(File.Exists(Path.Combine(folder, "a.txt")))
        Assert.Equal("apple", File.ReadAllText(Path.Combine(data, "Trash/files/a.txt")))
        ' The .trashinfo record must carry the original path, joined with "/", on its Path= line.
        Assert.Contains("Path=" & folder & "/a.txt" & vbLf, File.ReadAllText(Path.Combine(data, "Trash/info/a.txt.trashinfo")))
        Assert.Equal({"b.txt"}, main.ListView1.Items.Cast(Of ListViewItem)().Select(Function(r) r.Text))

        ' A file that has gone from the folder behind the list cannot be sent: its row stays.
        File.Delete(Path.Combine(folder, "b.txt"))
        ' The file is already gone, so SHFileOperation does not return 0 and Button3 keeps the
        ' row.
        Row(main, "b.txt").Selected = True
        main.Button3.PerformClick()
        Assert.Equal(1, main.ListView1.Items.Count)
    End Sub

End Class
