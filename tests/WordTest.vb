Imports System.IO

''' <summary>
''' The .doc and .docx branches, through the Word stand-in beside AreDore.exe.
''' </summary>
Public Class WordTest

    ''' <summary>
    ''' Turns the named text files of the listed folder into the format with soffice, and lists the
    ''' folder again.
    ''' </summary>
    Private Shared Sub Convert(ByVal main As AreDore.Form5, ByVal format As String, ParamArray names As String())
        ' The folder is read back from the status label, where TOpenFolder put it.
        Dim folder As String = main.ToolStripStatusLabel1.Text
        Dim files = names.Select(Function(n) Path.Combine(folder, n)).ToList()
        ' All the files go to one soffice run. Each path is quoted and String.Join puts the quote,
        ' space and quote between them, so a.txt and b.txt become two quoted arguments. The
        ' converted files land in the same folder under the new extension.
        Using soffice As Process = Process.Start(New ProcessStartInfo("soffice", "--headless --convert-to " & format & " --outdir """ & folder & """ """ & String.Join(""" """, files) & """") With {.UseShellExecute = False})
            soffice.WaitForExit()
        End Using
        ' The source .txt files are deleted, so the relisted folder holds only the converted
        ' files, and Row finds a single row for each name.
        files.ForEach(AddressOf File.Delete)
        main.TOpenFolder(folder)
    End Sub

    <Fact>
    Public Sub ClickPreviewsDocxAndDoc()
        ' The two texts differ, so each assertion shows which file was previewed.
        Dim main = Opened("a.txt", "An apple from docx", "b.txt", "An apple from doc")
        Convert(main, "docx", "a.txt")
        Convert(main, "doc", "b.txt")
        Assert.Empty(Messages(Sub() ClickRow(main, "a.docx")))
        Assert.Contains("An apple from docx", main.RichTextBox3.Text)
        Assert.Equal("a.docx - AreDore 1.2", main.Text)
        Assert.Empty(Messages(Sub() ClickRow(main, "b.doc")))
        Assert.Contains("An apple from doc", main.RichTextBoxG.Text)
        Assert.Equal("b.doc - AreDore 1.2", main.Text)
    End Sub

    <Fact>
    Public Sub SearchReadsDocAndDocxAndMarksBrokenOnesRed()
        ' e.docx is written directly from a few bytes rather than converted. soffice cannot turn
        ' it into RTF, so the search is expected to mark it red and not count it.
        Dim main = Opened("a.txt", "apple", "b.txt", "banana", "c.txt", "apple", "d.txt", "banana", "e.docx", "PK" & ChrW(3) & ChrW(4))
        Convert(main, "docx", "a.txt", "b.txt")
        Convert(main, "doc", "c.txt", "d.txt")
        main.TextBox1.Text = "apple"
        ' Two hits: a.docx and c.doc hold "apple", while b.docx and d.doc hold "banana".
        Assert.Equal({"'apple' を込むテキストが 2件 見つかりました。"}, Messages(AddressOf main.Button2.PerformClick))
        Assert.True(Row(main, "a.docx").Font.Bold)
        Assert.True(Row(main, "c.doc").Font.Bold)
        Assert.False(Row(main, "b.docx").Font.Bold)
        Assert.False(Row(main, "d.doc").Font.Bold)
        Assert.Equal(Color.Red, Row(main, "e.docx").ForeColor)
    End Sub

    ''' <summary>
    ''' Searches for "apple" and presses キャンセル once the first file is under way. Form2 lets events
    ''' in before each file and each conversion.
    ''' </summary>
    Private Shared Function SearchCancelled(ByVal main As AreDore.Form5) As String
        main.TextBox1.Text = "apple"
        Using press As New Timer With {.Interval = 10}
            ' Once ProgressBar1 is above 0, the cancel is raised as MouseDown on Form2's Button1,
            ' not as Click. The timer keeps firing every 10 ms until it is disposed.
            AddHandler press.Tick, Sub() Application.OpenForms.OfType(Of AreDore.Form2)().Where(Function(search) search.ProgressBar1.Value > 0).ToList().ForEach(Sub(search) Mouse(search.Button1, "OnMouseDown"))
            press.Start()
            ' Single requires exactly one message box: the count shown after the cancelled search.
            Return Messages(AddressOf main.Button2.PerformClick).Single()
        End Using
    End Function

    <Fact>
    Public Sub CancelStopsTheSearch()
        ' Range(10, 40) gives the forty files 10.txt to 49.txt, each holding "apple".
        Dim main = Opened(Enumerable.Range(10, 40).SelectMany(Function(n) {n & ".txt", "apple"}).ToArray())
        ' The pattern accepts 0 to 39 hits, so a search that runs through all 40 files fails the
        ' test.
        Assert.Matches("^'apple' を込むテキストが [1-3]?[0-9]件 見つかりました。$", SearchCancelled(main))
        ' Index 39 is the last of the forty rows, and it must stay unmarked.
        Assert.False(main.ListView1.Items(39).Font.Bold)

        main = Opened("a.txt", "apple", "b.txt", "apple", "c.txt", "apple")
        Convert(main, "docx", "a.txt", "b.txt", "c.txt")
        ' Each .docx needs a conversion, and Form2 lets events in before each one, so the cancel
        ' leaves 1 or 2 hits, never 3.
        Assert.Matches("^'apple' を込むテキストが [12]件 見つかりました。$", SearchCancelled(main))
        ' The test expects a.docx to be searched and c.docx never to be reached.
        Assert.True(Row(main, "a.docx").Font.Bold)
        Assert.False(Row(main, "c.docx").Font.Bold)
    End Sub

End Class
