''' <summary>
''' The main window: the file list of one folder, the file's details, its preview and the search
''' term. Form2 and Module1 read and write its controls through the default instance.
''' </summary>
Public Class Form5

    ''' <summary>
    ''' Creates the temp folder that the .doc and .docx branches of Form2 and Module1 copy into.
    ''' </summary>
    Private Sub Form5_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        IO.Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Dalvalia\TempFile")
    End Sub

    ''' <summary>
    ''' フォルダを開く
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        If FolderBrowserDialog1.ShowDialog() = DialogResult.OK Then
            TOpenFolder(FolderBrowserDialog1.SelectedPath)
        End If
    End Sub

    ''' <summary>
    ''' The folder goes to the status label and each file's name to a row of ListView1: Form2 and
    ''' Module1 join the two with "\".
    ''' </summary>
    Sub TOpenFolder(ByVal folder As String)
        ToolStripStatusLabel1.Text = folder
        ListView1.Items.Clear()
        For Each file As String In IO.Directory.GetFiles(folder)
            ListView1.Items.Add(IO.Path.GetFileName(file))
        Next
    End Sub

    ''' <summary>
    ''' Only a mouse click shows a row: Form2 selects each row in code during a search.
    ''' </summary>
    Private Sub ListView1_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ListView1.MouseClick
        TFileKousei()
        TReadTextFile()
    End Sub

    ''' <summary>
    ''' 検索: Form2 runs the search once shown and closes itself. Show, not ShowDialog, which under
    ''' Mono does not close from the Shown handler.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button2.Click
        Form2.Show()
    End Sub

    ''' <summary>
    ''' ごみ箱へ: sends the selected row's file to the Recycle Bin; the row leaves the list once the
    ''' file has gone.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button3.Click
        If ListView1.SelectedItems.Count = 0 Then Exit Sub
        Dim item As ListViewItem = ListView1.SelectedItems(0)
        Dim operation As New GoToTrash.NativeMethods.SHFILEOPSTRUCT
        operation.wFunc = GoToTrash.NativeMethods.FO_DELETE
        operation.fFlags = GoToTrash.NativeMethods.FOF_ALLOWUNDO
        operation.pFrom = ToolStripStatusLabel1.Text & "\" & item.Text & vbNullChar
        If GoToTrash.NativeMethods.SHFileOperation(operation) = 0 Then
            ListView1.Items.Remove(item)
        End If
    End Sub

End Class
