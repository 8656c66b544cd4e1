Imports System.IO

''' <summary>
''' Each test lists a new temp folder in the one shared Form5 default instance through Opened, then
''' clicks rows or the search button and reads the form's controls. Nothing resets the form between
''' tests, so every check compares against state that a test has just set.
''' </summary>
Public Class Form5Test

    ''' <summary>
    ''' A minimal RTF document whose only visible text is "An apple a day". As b.rtf it gives the
    ''' preview one known text and the search one hit for "apple".
    ''' </summary>
    Private Const Rtf As String = "{\rtf1\ansi{\fonttbl{\f0 Arial;}}\f0 An apple a day\par}"

    <Fact>
    Public Sub OpenFolderListsItsFiles()
        ' Opened takes alternating name and content, so this makes a.txt holding "x" and b.rtf
        ' holding the RTF.
        Dim main = Opened("a.txt", "x", "b.rtf", Rtf)
        Assert.True(Directory.Exists(main.ToolStripStatusLabel1.Text))
        ' The names are sorted before the comparison because Directory.GetFiles promises no order.
        Assert.Equal({"a.txt", "b.rtf"}, main.ListView1.Items.Cast(Of ListViewItem)().Select(Function(r) r.Text).OrderBy(Function(n) n))
        ' Button3 acts on SelectedItems(0) only, so the list must not allow several selected rows.
        Assert.False(main.ListView1.MultiSelect)
    End Sub

    <Fact>
    Public Sub ClickShowsDetails()
        ' The dot-prefixed file is empty, and the test expects it to be reported as hidden with a
        ' size of 0.
        Dim main = Opened("a.txt", "hello", ".hidden.txt", "")
        ClickRow(main, "a.txt")
        Dim file As String = main.ToolStripStatusLabel1.Text & "/a.txt"
        ' The expected text concatenates the Date with the prefix, so it uses the current
        ' culture's default date format.
        Assert.Equal("更新日　　：" & IO.File.GetLastWriteTime(file), main.Label4.Text)
        Assert.Equal("属性　　　 ：", main.Label6.Text)
        ' "hello" is five single-byte characters, hence 5.
        Assert.Equal("サイズ　　：5 バイト", main.Label7.Text)
        ClickRow(main, ".hidden.txt")
        Assert.Equal("属性　　　 ：隠しファイル", main.Label6.Text)
        Assert.Equal("サイズ　　：0 バイト", main.Label7.Text)
    End Sub

    <Fact>
    Public Sub ClickPreviewsTxtAndRtf()
        Dim main = Opened("a.txt", "hello world", "b.rtf", Rtf)
        ' Messages returns the text of every message box shown during the click, so an empty list
        ' means the preview raised no error box.
        Assert.Empty(Messages(Sub() ClickRow(main, "a.txt")))
        Assert.Equal("hello world", main.RichTextBox3.Text.TrimEnd())
        Assert.Equal(main.RichTextBox3.Text, main.RichTextBoxG.Text)
        Assert.Equal("a.txt - AreDore 1.2", main.Text)
        Assert.Empty(Messages(Sub() ClickRow(main, "b.rtf")))
        ' TrimEnd drops the line break that the closing \par leaves.
        Assert.Equal("An apple a day", main.RichTextBox4.Text.TrimEnd())
        Assert.Equal("b.rtf - AreDore 1.2", main.Text)
        Assert.Equal("READY", main.Label17.Text)
    End Sub

    <Fact>
    Public Sub ClickOnUnknownTypeShowsErrorAndMarksRowRed()
        Dim main = Opened("a.txt", "hello", "c.xyz", "hello")
        ' Clicking a.txt first fills the preview and the title. The checks below then show that
        ' the failed click cleared them, not that they were never set.
        ClickRow(main, "a.txt")
        Assert.Equal({"ファイル種類の確認ができません。"}, Messages(Sub() ClickRow(main, "c.xyz")))
        Assert.Equal(Color.Red, Row(main, "c.xyz").ForeColor)
        Assert.Equal("", main.RichTextBox3.Text)
        Assert.Equal("AreDore 1.2", main.Text)
    End Sub

    <Fact>
    Public Sub SearchCountsAndMarksHitsAndRunsAgain()
        ' "green APPLE" must match "apple", so the match ignores case. b.rtf matches through its
        ' RTF text. d.xyz holds "apple" but its type is unknown, so it is marked red and not
        ' counted: 2 hits in all.
        Dim main = Opened("a.txt", "green APPLE", "b.rtf", Rtf, "c.txt", "banana", "d.xyz", "apple")
        main.TextBox1.Text = "apple"
        Assert.Equal({"'apple' を込むテキストが 2件 見つかりました。"}, Messages(AddressOf main.Button2.PerformClick))
        For Each hit In {"a.txt", "b.rtf"}
            Assert.True(Row(main, hit).Font.Bold)
            Assert.Equal(Color.Yellow, Row(main, hit).BackColor)
        Next
        Assert.False(Row(main, "c.txt").Font.Bold)
        Assert.NotEqual(Color.Yellow, Row(main, "c.txt").BackColor)
        Assert.Equal(Color.Red, Row(main, "d.xyz").ForeColor)
        Assert.NotEqual(Color.Yellow, Row(main, "d.xyz").BackColor)

        ' A second search must clear the marks of the first, so a.txt loses its bold and only
        ' c.txt counts.
        main.TextBox1.Text = "banana"
        Assert.Equal({"'banana' を込むテキストが 1件 見つかりました。"}, Messages(AddressOf main.Button2.PerformClick))
        Assert.False(Row(main, "a.txt").Font.Bold)
        Assert.True(Row(main, "c.txt").Font.Bold)
    End Sub

    <Fact>
    Public Sub SearchThatFindsNothingOrHasNoRowsSaysNotFound()
        Dim main = Opened("a.txt", "hello")
        main.TextBox1.Text = "cherry"
        Assert.Equal({"'cherry' は見つかりませんでした。"}, Messages(AddressOf main.Button2.PerformClick))
        Assert.False(Row(main, "a.txt").Font.Bold)
        ' With no arguments, Opened lists an empty folder. TextBox1 still holds "cherry" on the
        ' same instance, and a search over zero rows must give the same not-found message.
        main = Opened()
        Assert.Equal({"'cherry' は見つかりませんでした。"}, Messages(AddressOf main.Button2.PerformClick))
    End Sub

End Class
