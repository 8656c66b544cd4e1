' Shows files picked in Form5's ListView as rich text and shows their dates, attributes and size.
' TReadTextFile builds each file's full path from the folder in ToolStripStatusLabel1 and the
' item's first column. Plain text and RTF files load directly. Word documents are first copied
' into the ApplicationData temp folder, converted to RTF by a late-bound Word automation object,
' loaded, and then deleted. The same RTF is copied into every display box. On failure, TErrorFile
' marks the list item, and TEraseTempFiles removes fixed-name temp files and Recent shortcuts. The
' Word object and path fields below are module-level and are refilled by each conversion before
' use.
Imports System.IO

Module Module1

    'Microsoft Word定数
    Const FORMAT_RTF = 6
    Const FORMAT_TEXT = 2
    Const NO_PROMPT = 2
    ''' <summary>
    ''' Passed as Format to Documents.Open so Word detects the input format itself, letting the same
    ''' call handle both .doc and .docx copies.
    ''' </summary>
    Const OPEN_FORMAT_AUTO = &H0

    ''' <summary>
    ''' Declared as Object so every Word call is resolved at run time. It is set to Nothing after
    ''' Quit so a later Quit attempt raises instead of reaching a closed server.
    ''' </summary>
    Private Dim word_server As Object ' アプリケーション・オブジェクト
    Private Dim oDocument As Object
    Private Dim in_file As String    ' 対象ファイル
    Private Dim in_path As String    ' 処理対象ディレクトリ
    Private Dim out_file As String   ' 配下のファイル名(含パス)
    Private Dim out_path As String   ' 配下のファイルのパス
    Private Dim pos As Integer       ' 最後の「\」の文字位置
    Private Dim file_format As Integer   '出力ファイル形式変数
    '任意
    Private Dim MyPersonalFolder = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Dalvalia\TempFile"
    ''' <summary>
    ''' Windows drops a shortcut here named after each opened file with ".lnk" appended. The cleanup
    ''' code deletes shortcuts for temp copies and converted RTF files by building those names.
    ''' </summary>
    Private Dim MyRecentFolder As String = Environment.GetFolderPath(Environment.SpecialFolder.Recent)

    ''' <summary>
    ''' Deletes TempFile, TempFile2 and TempFile3 in .docx, .doc and .rtf form from the temp folder,
    ''' plus their Recent shortcuts: nine files and nine shortcuts. Resume Next lets every later
    ''' delete run even if one raises, for example on a locked file or a missing folder.
    ''' </summary>
    Public Sub TEraseTempFiles()
        On Error Resume Next

        File.Delete(MyPersonalFolder & "\TempFile.docx")
        File.Delete(MyPersonalFolder & "\TempFile.doc")
        File.Delete(MyPersonalFolder & "\TempFile.rtf")

        File.Delete(MyRecentFolder & "\TempFile.docx.lnk")
        File.Delete(MyRecentFolder & "\TempFile.doc.lnk")
        File.Delete(MyRecentFolder & "\TempFile.rtf.lnk")

        File.Delete(MyPersonalFolder & "\TempFile2.docx")
        File.Delete(MyPersonalFolder & "\TempFile2.doc")
        File.Delete(MyPersonalFolder & "\TempFile2.rtf")

        File.Delete(MyRecentFolder & "\TempFile2.docx.lnk")
        File.Delete(MyRecentFolder & "\TempFile2.doc.lnk")
        File.Delete(MyRecentFolder & "\TempFile2.rtf.lnk")

        File.Delete(MyPersonalFolder & "\TempFile3.docx")
        File.Delete(MyPersonalFolder & "\TempFile3.doc")
        File.Delete(MyPersonalFolder & "\TempFile3.rtf")

        File.Delete(MyRecentFolder & "\TempFile3.docx.lnk")
        File.Delete(MyRecentFolder & "\TempFile3.doc.lnk")
        File.Delete(MyRecentFolder & "\TempFile3.rtf.lnk")

    End Sub

    ''' <summary>
    ''' Fills Label3 through Label7 for each selected item in turn, so with several selections the
    ''' labels end up showing the last one. Any exception, such as a file deleted since listing,
    ''' silently stops the update and can leave the labels partly refreshed.
    ''' </summary>
    Public Sub TFileKousei()
        Try
            With Form5
                For Each x As ListViewItem In .ListView1.SelectedItems
                    Dim file1 As String = x.SubItems(0).Text
                    ' The status label holds the folder being browsed; joining it with the item's
                    ' name column gives the path used for every query below.
                    Dim flnm As String = .ToolStripStatusLabel1.Text & "\" & file1
                    .Label3.Text = "作成日　　：" & File.GetCreationTime(flnm)
                    .Label4.Text = "更新日　　：" & File.GetLastWriteTime(flnm)
                    .Label5.Text = "アクセス日 ：" & File.GetLastAccessTime(flnm)
                    Dim flag As FileAttributes = File.GetAttributes(flnm)
                    ' Resetting to the bare caption means a file with none of the four tested
                    ' flags shows an empty attribute value.
                    .Label6.Text = "属性　　　 ："
                    ' Each later match overwrites the label, so only one attribute shows, with
                    ' priority System, Compressed, Hidden, ReadOnly. For example, a file both
                    ' read-only and hidden shows 隠しファイル.
                    If (flag And FileAttributes.ReadOnly) = FileAttributes.ReadOnly Then
                        .Label6.Text = "属性　　　 ：読み取り専用"
                    End If
                    If (flag And FileAttributes.Hidden) = FileAttributes.Hidden Then
                        .Label6.Text = "属性　　　 ：隠しファイル"
                    End If
                    If (flag And FileAttributes.Compressed) = FileAttributes.Compressed Then
                        .Label6.Text = "属性　　　 ：圧縮ファイル"
                    End If
                    If (flag And FileAttributes.System) = FileAttributes.System Then
                        .Label6.Text = "属性　　　 ：システムファイル"
                    End If
                    Dim fi As New System.IO.FileInfo(flnm)
                    ' "#,##0" adds thousands separators, so a length of 1234567 displays as
                    ' "1,234,567 バイト".
                    .Label7.Text = "サイズ　　：" & Format(fi.Length, "#,##0") & " バイト"
                Next
            End With
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Loads every selected file into RichTextBox2, then copies its RTF into RichTextBox3,
    ''' RichTextBox4 and RichTextBoxG, using the extension to choose direct load or Word conversion.
    ''' RichTextBox1 only carries progress messages.
    ''' </summary>
    Public Sub TReadTextFile()
        '表示消去
        With Form5
            .RichTextBox1.Clear()
            .RichTextBox2.Clear()
            .RichTextBox3.Clear()
            .RichTextBox4.Clear()
            .RichTextBoxG.Clear()
        End With
        For Each x As ListViewItem In Form5.ListView1.SelectedItems

            Dim file1 As String = x.SubItems(0).Text
            Dim flnm As String = Form5.ToolStripStatusLabel1.Text & "\" & file1
            Dim str_ext As String = System.IO.Path.GetExtension(flnm)
            ' Lower-casing lets ".TXT" or ".Docx" match. GetExtension takes only the last suffix,
            ' so "a.b.DOCX" is handled as ".docx".
            Select Case str_ext.ToLower
                Case ".txt"
                    Try
                        With Form5

                            .RichTextBox1.Text = "(" & file1 & ")ファイル読込み中…"
                            ' Repainting now makes the progress text visible, because the load
                            ' that follows blocks the UI thread.
                            .Refresh()

                            ' PlainText makes the control treat the file as raw text. Copying the
                            ' resulting Rtf keeps all four boxes identical.
                            .RichTextBox2.LoadFile(flnm, RichTextBoxStreamType.PlainText)
                            .RichTextBox3.Rtf = .RichTextBox2.Rtf
                            .RichTextBox4.Rtf = .RichTextBox2.Rtf
                            .RichTextBoxG.Rtf = .RichTextBox2.Rtf
                            .Text = file1 & " - AreDore 1.2"

                            GC.Collect()
                        End With

                    Catch ex As Exception
                        MessageBox.Show(ex.Message)
                        Form5.Text = "AreDore 1.2"
                        TErrorFile()
                        '消去
                        GC.Collect()
                    End Try


                Case ".docx"
                    Form5.RichTextBox1.Text = "(" & file1 & ")ファイル変換中…"
                    Form5.Refresh()
                    Form5.Cursor = Cursors.WaitCursor

                    Try
                        ' Word works on a copy in the temp folder, overwriting any earlier copy of
                        ' the same name. If the copy fails, the error is swallowed here, and the
                        ' later Open on the missing copy raises into the outer Catch.
                        System.IO.File.Copy(flnm, MyPersonalFolder & "\" & file1, True)
                    Catch ex As Exception
                    End Try
                    Dim infile As String = MyPersonalFolder & "\" & file1
                    Try
                        'ここから変換処理のコード
                        'Wordの起動
                        System.Windows.Forms.Application.DoEvents()
                        'Wordの起動とブック情報の設定
                        word_server = CreateObject("Word.Application")
                        '対象フォルダ・ファイル名取得
                        in_file = infile
                        '出力フォルダ・ファイル名取得
                        in_path = System.IO.Path.GetDirectoryName(in_file)
                        ' The RTF output sits beside the copy with only the extension changed,
                        ' e.g. TempFolder\report.docx becomes TempFolder\report.rtf.
                        out_file = System.IO.Path.ChangeExtension(infile, "rtf")
                        out_path = System.IO.Path.GetDirectoryName(in_file)
                        'Wordドキュメントを開く

                        file_format = FORMAT_RTF

                        '取得フォルダの変更
                        word_server.ChangeFileOpenDirectory(in_path)
                        ' ReadOnly and ConfirmConversions:=False open the copy without dialogs,
                        ' and AddToRecentFiles:=False keeps it out of Word's own recent list.
                        word_server.Documents.Open(FileName:=in_file, ConfirmConversions:=False, ReadOnly:=True, AddToRecentFiles:=False, PasswordDocument:="", PasswordTemplate:="", Revert:=False, WritePasswordDocument:="", WritePasswordTemplate:="", Format:=OPEN_FORMAT_AUTO)
                        '保管フォルダの変更
                        word_server.ChangeFileOpenDirectory(out_path)

                        'ファイル名を付けてファイルを保存
                        word_server.ActiveDocument.SaveAs(FileName:=out_file, FileFormat:=file_format, LockComments:=False, Password:="", AddToRecentFiles:=False, WritePassword:="", ReadOnlyRecommended:=False, EmbedTrueTypeFonts:=False, SaveNativePictureFormat:=False, SaveFormsData:=False, SaveAsAOCELetter:=False)
                        ' Closing without saving and quitting Word before LoadFile ends the Word
                        ' process before the control reads the RTF it wrote.
                        word_server.ActiveDocument.Close(False)
                        word_server.Quit()
                        word_server = Nothing

                        Form5.RichTextBox1.Text = "(" & file1 & ")ファイル読込み中…"
                        Form5.Refresh()

                        ' With no stream type given, LoadFile expects RTF, which matches the
                        ' FORMAT_RTF output saved above.
                        Form5.RichTextBox2.LoadFile(out_file)
                        Form5.RichTextBox3.Rtf = Form5.RichTextBox2.Rtf
                        Form5.RichTextBox4.Rtf = Form5.RichTextBox2.Rtf
                        Form5.RichTextBoxG.Rtf = Form5.RichTextBox2.Rtf
                        Try
                            Dim xlink As String
                            ' Shortcuts are removed for both names Word touched, e.g.
                            ' "report.docx.lnk" and "report.rtf.lnk" in the Recent folder.
                            xlink = MyRecentFolder & "\" & file1 & ".lnk"
                            File.Delete(xlink)
                            xlink = System.IO.Path.ChangeExtension(MyRecentFolder & "\" & file1, "rtf")
                            xlink = xlink & ".lnk"
                            File.Delete(xlink)
                        Catch ex As Exception
                        End Try
                        Form5.Cursor = Cursors.Default
                        Form5.Text = file1 & " - AreDore 1.2"

                        GC.Collect()
                        '元ファイルを削除
                        Try
                            ' The controls now hold the content in memory, so both temp files can
                            ' be removed without affecting the display.
                            File.Delete(out_file)
                            File.Delete(infile)
                            word_server.Quit()
                            word_server = Nothing
                            '消去
                            GC.Collect()
                        Catch ex As Exception
                        End Try
                    Catch ex As Exception
                        ' Word is quit first, in case it was started and still holds the copy;
                        ' the temp files go after it.
                        Try
                            word_server.Quit()
                            word_server = Nothing
                        Catch
                        End Try
                        Try
                            File.Delete(out_file)
                            File.Delete(infile)
                        Catch
                        End Try
                        MessageBox.Show(ex.Message, "docx")
                        'エラー表示メソッドを実行
                        Form5.Text = "AreDore 1.2"
                        TErrorFile()
                        '消去
                        GC.Collect()
                    End Try
                    ' Runs after both the success and failure paths, so the Recent shortcuts are
                    ' cleared even when conversion failed.
                    Try
                        Dim xlink As String
                        xlink = MyRecentFolder & "\" & file1 & ".lnk"
                        File.Delete(xlink)
                        xlink = System.IO.Path.ChangeExtension(MyRecentFolder & "\" & file1, "rtf")
                        xlink = xlink & ".lnk"
                        File.Delete(xlink)
                    Catch ex As Exception
                    End Try

                ' Follows the same copy, convert and load sequence as ".docx". Here the Recent
                ' shortcuts are removed only by the block after the Try.
                Case ".doc"
                    Form5.RichTextBox1.Text = "(" & file1 & ")ファイル変換中…"
                    Form5.Refresh()
                    Form5.Cursor = Cursors.WaitCursor

                    Try
                        System.IO.File.Copy(flnm, MyPersonalFolder & "\" & file1, True)
                    Catch ex As Exception
                    End Try
                    ' Like the .docx branch, this path points at the temp copy whether or not the
                    ' copy above succeeded.
                    Dim infile As String = MyPersonalFolder & "\" & file1
                    Try
                        'ここから変換処理のコード
                        'Wordの起動
                        System.Windows.Forms.Application.DoEvents()
                        'Wordの起動とブック情報の設定
                        word_server = CreateObject("Word.Application")
                        '対象フォルダ・ファイル名取得
                        in_file = infile
                        '出力フォルダ・ファイル名取得
                        in_path = System.IO.Path.GetDirectoryName(in_file)
                        out_file = System.IO.Path.ChangeExtension(infile, "rtf")
                        out_path = System.IO.Path.GetDirectoryName(in_file)
                        'Wordドキュメントを開く

                        file_format = FORMAT_RTF

                        '取得フォルダの変更
                        word_server.ChangeFileOpenDirectory(in_path)
                        ' The same Open arguments as the .docx branch apply; OPEN_FORMAT_AUTO lets
                        ' Word read the older binary format.
                        word_server.Documents.Open(FileName:=in_file, ConfirmConversions:=False, ReadOnly:=True, AddToRecentFiles:=False, PasswordDocument:="", PasswordTemplate:="", Revert:=False, WritePasswordDocument:="", WritePasswordTemplate:="", Format:=OPEN_FORMAT_AUTO)
                        '保管フォルダの変更
                        word_server.ChangeFileOpenDirectory(out_path)

                        'ファイル名を付けてファイルを保存
                        word_server.ActiveDocument.SaveAs(FileName:=out_file, FileFormat:=file_format, LockComments:=False, Password:="", AddToRecentFiles:=False, WritePassword:="", ReadOnlyRecommended:=False, EmbedTrueTypeFonts:=False, SaveNativePictureFormat:=False, SaveFormsData:=False, SaveAsAOCELetter:=False)
                        word_server.ActiveDocument.Close(False)
                        word_server.Quit()
                        word_server = Nothing

                        Form5.RichTextBox1.Text = "(" & file1 & ")ファイル読込み中…"
                        Form5.Refresh()

                        ' The converted RTF is loaded from out_file, which the Word conversion
                        ' above has just written.
                        Form5.RichTextBox2.LoadFile(out_file)
                        Form5.RichTextBox3.Rtf = Form5.RichTextBox2.Rtf
                        Form5.RichTextBox4.Rtf = Form5.RichTextBox2.Rtf
                        Form5.RichTextBoxG.Rtf = Form5.RichTextBox2.Rtf
                        Form5.Cursor = Cursors.Default
                        Form5.Text = file1 & " - AreDore 1.2"

                        GC.Collect()
                        '元ファイルを削除
                        Try

                            ' Both the converted RTF and the temp copy are deleted once their
                            ' content is in the controls.
                            File.Delete(out_file)
                            File.Delete(infile)
                            word_server.Quit()
                            word_server = Nothing

                            GC.Collect()
                        Catch ex As Exception
                        End Try
                    Catch ex As Exception
                        ' Word is stopped before the temp files are deleted, since a running
                        ' instance may still have the copy open.
                        Try
                            word_server.Quit()
                            word_server = Nothing
                        Catch
                        End Try
                        Try
                            File.Delete(out_file)
                            File.Delete(infile)
                            GC.Collect()
                        Catch
                        End Try
                        MessageBox.Show(ex.Message, "doc")
                        'エラー表示メソッドを実行
                        Form5.Text = "AreDore 1.2"
                        TErrorFile()
                        '消去
                        GC.Collect()
                    End Try
                    Try
                        Dim xlink As String
                        xlink = MyRecentFolder & "\" & file1 & ".lnk"
                        File.Delete(xlink)
                        xlink = System.IO.Path.ChangeExtension(MyRecentFolder & "\" & file1, "rtf")
                        xlink = xlink & ".lnk"
                        File.Delete(xlink)
                    Catch ex As Exception
                    End Try

                ' RTF needs no conversion, so it loads straight from its original folder, with no
                ' temp copy and no Word instance.
                Case ".rtf"
                    Form5.RichTextBox1.Text = "(" & file1 & ")ファイル読込み中…"
                    Form5.Refresh()
                    Try
                        Form5.RichTextBox2.LoadFile(flnm)
                        Form5.RichTextBox3.Rtf = Form5.RichTextBox2.Rtf
                        Form5.RichTextBox4.Rtf = Form5.RichTextBox2.Rtf
                        Form5.RichTextBoxG.Rtf = Form5.RichTextBox2.Rtf
                        Form5.Text = file1 & " - AreDore 1.2"
                    Catch ex As Exception
                        ' The error icon and caption here differ from the .txt branch, which shows
                        ' only the message.
                        MessageBox.Show(ex.Message, "読み込み失敗", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Form5.Text = "AreDore 1.2"
                        TErrorFile()
                        ' 消去
                        GC.Collect()
                    End Try
                ' Reached for any other extension, including a name without one, which yields an
                ' empty string.
                Case Else
                    MessageBox.Show("ファイル種類の確認ができません。", "LOAD ERROR", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Form5.Text = "AreDore 1.2"
                    TErrorFile()
                    '消去
                    GC.Collect()
            End Select
        Next
        ' Set once after the loop, so the ready state appears only after every selected file has
        ' been tried.
        Form5.Label17.Text = "READY"
        Form5.ToolStripStatusLabel2.Text = "準備完了　　　"
    End Sub

    ''' <summary>
    ''' Marks the first selected item in red with image index 3 and clears RichTextBox1 through
    ''' RichTextBox4. It also resets the wait cursor set by the Word branches. It assumes at least
    ''' one item is selected, which holds when it is called from inside TReadTextFile's loop over
    ''' SelectedItems.
    ''' </summary>
    Public Sub TErrorFile()

        With Form5
            ' Index is taken from the selection, so when several items are selected this always
            ' points at the first one.
            Dim idx As Integer = .ListView1.SelectedItems(0).Index
            .ListView1.Items(idx).ForeColor = Color.Red
            .ListView1.Items(idx).ImageIndex = 3
            .RichTextBox1.Clear()
            .RichTextBox2.Clear()
            .RichTextBox3.Clear()
            .RichTextBox4.Clear()
            .Cursor = Cursors.Default
        End With
    End Sub

End Module
