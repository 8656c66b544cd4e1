' Searches every file listed in Form5's ListView1 for the text in Form5's TextBox1, and shows the
' progress in this dialog. For each row, the loop selects it and loads the file into Form5's
' RichTextBox2. .txt and .rtf files load directly, while .doc and .docx files are copied to a temp
' folder, turned into RTF through Word automation, and then loaded. RichTextBox2.Find decides
' whether TOKFile or TRegularFile styles the row, and load failures go through TErrorFile. All
' three helpers find the row through the first selected item, so they rely on the loop's
' selection. Cancelling works by changing the window title, and a message box reports the number
' of hits before the dialog closes.
Imports System.IO

Public Class Form2

    ''' <summary>
    ''' Late-bound Word settings: FORMAT_RTF is passed to SaveAs as FileFormat, and OPEN_FORMAT_AUTO
    ''' is passed to Documents.Open as Format.
    ''' </summary>
    Private Const FORMAT_RTF As Integer = 6
    Private Const FORMAT_TEXT As Integer = 2
    Private Const NO_PROMPT As Integer = 2
    Private Const OPEN_FORMAT_AUTO As Integer = 0

    ''' <summary>
    ''' Holds the Word instance for the current .doc or .docx row only; it is set back to Nothing
    ''' after Quit so later cleanup can test it.
    ''' </summary>
    Private word_server As Object
    ''' <summary>
    ''' These paths are reassigned for each converted row and all point into the temp folder, e.g.
    ''' TempFile\memo.doc in and TempFile\memo.rtf out.
    ''' </summary>
    Private in_file As String
    Private in_path As String
    Private out_file As String
    Private out_path As String
    Private pos As Integer
    ''' <summary>
    ''' Set to FORMAT_RTF before every SaveAs.
    ''' </summary>
    Private file_format As Integer

    Private oDocument As Object

    ''' <summary>
    ''' Word copies and their rich-text output go here. File.Copy throws if this folder is missing;
    ''' Form5's Load creates it.
    ''' </summary>
    Dim MyPersonalFolder = Environment.GetFolderPath( _
        Environment.SpecialFolder.ApplicationData) & "\Dalvalia\TempFile"

    ''' <summary>
    ''' The shell's Recent folder, used only to delete shortcuts named after the searched files.
    ''' </summary>
    Dim MyRecentFolder As String = Environment.GetFolderPath(Environment.SpecialFolder.Recent)

    ''' <summary>
    ''' Form5 was switched to a wait cursor in Shown, so closing this dialog by any route puts it
    ''' back.
    ''' </summary>
    Private Sub Form2_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Form5.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' The whole search runs inside Shown, so the dialog is already on screen, and DoEvents keeps
    ''' it repainting and clickable between rows.
    ''' </summary>
    Private Sub Form2_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown

        Me.Text = "検索中…"
        With Form5

            Dim listview_item As ListViewItem
            Dim i As Integer
            Dim file As String
            Dim file_name As String
            Dim extension As String
            Dim target_text As String
            Dim list_count As Integer
            Dim hit_count As Integer

            ' The count is read once. With an empty list, the loop ends at once, hit_count stays 0
            ' and the "not found" message appears.
            list_count = .ListView1.Items.Count
            i = 0
            hit_count = 0
            ' The bar runs from 1 to the count: with 4 rows, Value goes 1..4 and Label3 reads
            ' "1/4" through "4/4".
            ProgressBar1.Maximum = list_count
            .Cursor = Cursors.WaitCursor
            .Label8.Text = "検索中…"

            Do Until i = list_count

                ' The window title doubles as the cancel flag set by Button1_MouseDown. The text
                ' must match exactly, and it is checked only before each item starts, once a press
                ' of キャンセル has been let in.
                Application.DoEvents()
                If Me.Text = "中断しています…" Then Exit Do
                ProgressBar1.Value = i + 1
                Label3.Text = i + 1 & "/" & list_count
                ' Selecting row i and focusing the ListView makes it the row that the For Each and
                ' the helpers' SelectedItems(0) lookups act on.
                .ListView1.Items(i).Selected = True
                .ListView1.Select()

                For Each listview_item In Form5.ListView1.SelectedItems

                    file_name = listview_item.SubItems(0).Text
                    ' The full path is the folder shown in Form5's ToolStripStatusLabel1 plus the
                    ' row's first column.
                    file = Form5.ToolStripStatusLabel1.Text & "\" & file_name
                    extension = Path.GetExtension(file)
                    Label1.Text = .ToolStripStatusLabel1.Text
                    Label2.Text = file_name

                    ' The extension is lowercased, so "NOTE.TXT" takes the .txt branch.
                    Select Case extension.ToLower()

                        Case ".txt"
                            Try
                                Label4.Text = "ファイル読込み中…"
                                Me.Refresh()
                                ' If reading fails, TErrorFile clears RichTextBox2, so the Find
                                ' below runs on an empty box.
                                Form5.RichTextBox2.LoadFile(file, RichTextBoxStreamType.PlainText)
                                GC.Collect()
                            Catch ex As Exception
                                TErrorFile()
                                GC.Collect()
                            End Try

                        Case ".rtf"
                            Try
                                Label4.Text = "ファイル読込み中…"
                                Me.Refresh()
                                Form5.RichTextBox2.LoadFile(file)
                                GC.Collect()
                            Catch ex As Exception
                                TErrorFile()
                                GC.Collect()
                            End Try

                        Case ".doc"
                            Label4.Text = "テキスト変換中…"
                            Me.Refresh()
                            Try
                                ' Word works on a copy in the temp folder, and an earlier copy
                                ' with the same name is overwritten.
                                System.IO.File.Copy(file, MyPersonalFolder & "\" & file_name, True)
                            Catch ex As Exception
                                TErrorFile()
                            End Try
                            Dim in_temp_file As String = MyPersonalFolder & "\" & file_name
                            Try
                                Application.DoEvents()

                                ' Start Word.
                                word_server = CreateObject("Word.Application")
                                ' Input and output share the temp folder; ChangeExtension turns
                                ' memo.doc into memo.rtf beside it.
                                in_file = in_temp_file
                                in_path = Path.GetDirectoryName(in_temp_file)
                                out_file = Path.ChangeExtension(in_temp_file, "rtf")
                                out_path = Path.GetDirectoryName(in_temp_file)
                                file_format = FORMAT_RTF

                                ' The open directory is set to the same folder before Open and
                                ' again before SaveAs.
                                word_server.ChangeFileOpenDirectory(in_path)

                                ' The document opens read-only, without a conversion prompt and
                                ' without a recent-files entry, so no Word dialog stops the loop.
                                word_server.Documents.Open(FileName:=in_file, ConfirmConversions:=False, ReadOnly:=True, AddToRecentFiles:=False, PasswordDocument:="az", PasswordTemplate:="az", Revert:=False, WritePasswordDocument:="az", WritePasswordTemplate:="az", Format:=OPEN_FORMAT_AUTO)
                                word_server.ChangeFileOpenDirectory(out_path)
                                ' Writes the RTF version next to the copy, again without adding it
                                ' to Word's recent files.
                                word_server.ActiveDocument.SaveAs(FileName:=out_file, FileFormat:=file_format, LockComments:=False, Password:="", AddToRecentFiles:=False, _
                                    WritePassword:="", ReadOnlyRecommended:=False, EmbedTrueTypeFonts:=False, _
                                    SaveNativePictureFormat:=False, SaveFormsData:=False, _
                                    SaveAsAOCELetter:=False)

                                ' The document is closed unsaved and Word quits before
                                ' RichTextBox2 reads out_file, so Word is not holding the file
                                ' during the load and the deletes that follow.
                                word_server.ActiveDocument.Close(False)
                                word_server.Quit()
                                word_server = Nothing

                                Label4.Text = "ファイル読込み中…"
                                Me.Refresh()
                                ' With no stream type given, LoadFile reads the file as RTF, which
                                ' is what SaveAs produced.
                                .RichTextBox2.LoadFile(out_file)
                                GC.Collect()

                                Try
                                    ' Both temp files are deleted; any failure here is ignored and
                                    ' the search goes on.
                                    System.IO.File.Delete(out_file)
                                    System.IO.File.Delete(in_temp_file)
                                    If word_server IsNot Nothing Then word_server.Quit()
                                    word_server = Nothing
                                    Label4.Text = ""
                                    GC.Collect()

                                Catch ex As Exception

                                End Try

                                Try
                                    ' Removes Recent shortcuts for both names, e.g. memo.doc gives
                                    ' memo.doc.lnk and memo.rtf.lnk. A missing file does not throw
                                    ' from File.Delete.
                                    Dim open_file As String = MyRecentFolder & "\" & file_name & ".lnk"
                                    System.IO.File.Delete(open_file)
                                    open_file = Path.ChangeExtension(MyRecentFolder & "\" & file_name, "rtf")
                                    open_file = open_file & ".lnk"
                                    System.IO.File.Delete(open_file)

                                Catch ex As Exception

                                End Try
                            Catch ex As Exception
                                ' Any failure in opening, converting or loading quits Word, which may
                                ' still hold the copy, removes the temp files and marks the row as
                                ' unreadable.
                                Try
                                    ' This Quit is in its own Try because word_server is still
                                    ' Nothing if CreateObject itself failed.
                                    word_server.Quit()
                                    word_server = Nothing
                                Catch ex_e As Exception
                                End Try
                                Try
                                    System.IO.File.Delete(out_file)
                                    System.IO.File.Delete(in_temp_file)
                                    Label4.Text = ""
                                    GC.Collect()

                                Catch ex_e As Exception

                                End Try

                                Label4.Text = ""
                                TErrorFile()

                            End Try
                            Try
                                ' This runs after the outer Try whether the conversion succeeded
                                ' or went through the Catch.
                                Dim open_file As String = MyRecentFolder & "\" & file_name & ".lnk"
                                System.IO.File.Delete(open_file)
                                open_file = Path.ChangeExtension(MyRecentFolder & "\" & file_name, "rtf")
                                open_file = open_file & ".lnk"
                                System.IO.File.Delete(open_file)

                            Catch ex As Exception

                            End Try

                        ' .docx rows go through the same copy, convert, load and clean-up steps as
                        ' .doc rows.
                        Case ".docx"
                            Label4.Text = "テキスト変換中…"
                            Me.Refresh()
                            Try
                                System.IO.File.Copy(file, MyPersonalFolder & "\" & file_name, True)
                            Catch ex As Exception
                                TErrorFile()
                            End Try
                            Dim in_temp_file As String = MyPersonalFolder & "\" & file_name
                            Try
                                Application.DoEvents()

                                ' Start Word.
                                word_server = CreateObject("Word.Application")
                                in_file = in_temp_file
                                in_path = Path.GetDirectoryName(in_temp_file)
                                out_file = Path.ChangeExtension(in_temp_file, "rtf")
                                out_path = Path.GetDirectoryName(in_temp_file)
                                file_format = FORMAT_RTF

                                word_server.ChangeFileOpenDirectory(in_path)

                                word_server.Documents.Open(FileName:=in_file, ConfirmConversions:=False, ReadOnly:=True, AddToRecentFiles:=False, PasswordDocument:="az", PasswordTemplate:="az", Revert:=False, WritePasswordDocument:="az", WritePasswordTemplate:="az", Format:=OPEN_FORMAT_AUTO)
                                word_server.ChangeFileOpenDirectory(out_path)
                                word_server.ActiveDocument.SaveAs(FileName:=out_file, FileFormat:=file_format, LockComments:=False, Password:="", AddToRecentFiles:=False, _
                                    WritePassword:="", ReadOnlyRecommended:=False, EmbedTrueTypeFonts:=False, _
                                    SaveNativePictureFormat:=False, SaveFormsData:=False, _
                                    SaveAsAOCELetter:=False)

                                word_server.ActiveDocument.Close(False)
                                word_server.Quit()
                                word_server = Nothing

                                Label4.Text = "ファイル読込み中…"
                                Me.Refresh()
                                ' The RTF written by Word is loaded the same way as in the .doc
                                ' branch.
                                .RichTextBox2.LoadFile(out_file)
                                GC.Collect()

                                Try
                                    System.IO.File.Delete(out_file)
                                    System.IO.File.Delete(in_temp_file)
                                    word_server.Quit()
                                    word_server = Nothing
                                    GC.Collect()

                                Catch ex As Exception

                                End Try

                            Catch ex As Exception
                                Try
                                    ' Quit is guarded separately so that a failure here still lets
                                    ' the temp files below be removed.
                                    word_server.Quit()
                                    word_server = Nothing
                                Catch ex_e As Exception
                                End Try
                                Try
                                    System.IO.File.Delete(out_file)
                                    System.IO.File.Delete(in_temp_file)
                                    Label4.Text = ""
                                    GC.Collect()

                                Catch ex_e As Exception

                                End Try
                                Label4.Text = ""
                                TErrorFile()

                            End Try

                            Try
                                ' The same Recent-shortcut removal as for .doc, run after either
                                ' outcome.
                                Dim open_file As String = MyRecentFolder & "\" & file_name & ".lnk"
                                System.IO.File.Delete(open_file)
                                open_file = Path.ChangeExtension(MyRecentFolder & "\" & file_name, "rtf")
                                open_file = open_file & ".lnk"
                                System.IO.File.Delete(open_file)

                            Catch ex As Exception

                            End Try

                        Case Else

                            ' Any other extension marks the row as unreadable. RichTextBox2 is
                            ' then left empty, so Find normally returns -1 and TRegularFile runs
                            ' next.
                            TErrorFile()
                            Label4.Text = "テキスト変換中…"
                            Me.Refresh()

                    End Select

                    Dim target As String
                    Dim target_ret As Long

                    target = .TextBox1.Text
                    ' Find returns -1 when the text is absent from RichTextBox2, which holds the
                    ' loaded file or nothing after TErrorFile.
                    target_ret = .RichTextBox2.Find(target)

                    If target_ret = -1 Then

                        TRegularFile() '標準

                    Else

                        ' Each row counts at most once, however many times the text appears in it.
                        TOKFile() 'ヒット
                        hit_count = hit_count + 1

                    End If

                    TEraseTempFiles()

                Next

                ' Advances once per ListView row, whatever the outcome of the file.
                i = i + 1

            Loop

            .Label8.Text = ""
            GC.Collect()

            target_text = .TextBox1.Text
            ' Reports 0 hits as an error; otherwise it gives the count, e.g. 3 of 10 rows matching
            ' gives "3件".
            If hit_count = 0 Then

                MessageBox.Show("'" & target_text & "' は見つかりませんでした。", "検索結果", MessageBoxButtons.OK, MessageBoxIcon.Error)

            Else

                MessageBox.Show("'" & target_text & "' を込むテキストが " & hit_count & "件 見つかりました。", "検索結果", MessageBoxButtons.OK, MessageBoxIcon.Information)

            End If

            TEraseTempFiles()
            GC.Collect()
            .Cursor = Cursors.Default

            ' Closing raises FormClosed, which resets Form5's cursor a second time.
            Me.Close()

        End With

    End Sub

    ''' <summary>
    ''' Marks the selected row unreadable with red text and image 3, and clears all four of Form5's
    ''' rich text boxes. It needs at least one selected item, because Item(0) throws on an empty
    ''' selection.
    ''' </summary>
    Sub TErrorFile()

        Dim i As Integer

        With Form5

            i = .ListView1.SelectedItems().Item(0).Index
            .ListView1.Items(i).ForeColor = Color.Red
            .ListView1.Items(i).ImageIndex = 3
            .RichTextBox1.Clear()
            .RichTextBox2.Clear()
            .RichTextBox3.Clear()
            .RichTextBox4.Clear()

        End With
    End Sub

    ''' <summary>
    ''' Shows the selected row as a hit in bold on yellow, and clears RichTextBox2 so the next file
    ''' starts empty.
    ''' </summary>
    Sub TOKFile()

        Dim i As Integer

        With Form5

            i = .ListView1.SelectedItems().Item(0).Index
            .ListView1.Items(i).Font = New Font _
                (.ListView1.Items(i).Font, FontStyle.Bold)
            .ListView1.Items(i).BackColor = Color.Yellow
            .RichTextBox2.Clear()

        End With
    End Sub

    ''' <summary>
    ''' Resets the font and background only; a row that TErrorFile turned red keeps its red text and
    ''' image.
    ''' </summary>
    Sub TRegularFile()

        Dim i As Integer

        With Form5

            i = .ListView1.SelectedItems().Item(0).Index
            .ListView1.Items(i).Font = New Font _
                (.ListView1.Items(i).Font, FontStyle.Regular)
            .ListView1.Items(i).BackColor = Color.Transparent
            .RichTextBox2.Clear()

        End With
    End Sub

    ''' <summary>
    ''' Sets the exact title the loop compares against. Because it handles MouseDown, the flag is
    ''' set when the button is pressed, and the loop sees it at the next row.
    ''' </summary>
    Private Sub Button1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Button1.MouseDown

        Me.Text = "中断しています…"
    End Sub

    ''' <summary>
    ''' The dialog's own cursor shows waiting for the whole search, while Form5's is set separately
    ''' in Shown.
    ''' </summary>
    Private Sub Form2_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Cursor = Cursors.WaitCursor
    End Sub

End Class
