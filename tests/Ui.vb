Imports System.IO
Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives the real Form5 default instance, as a user would, on files that each test makes.
''' </summary>
Friend Module Ui

    Private ReadOnly MessageText As FieldInfo = GetType(MessageBox).GetNestedType("MessageBoxForm", BindingFlags.NonPublic).GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)

    ''' <summary>
    ''' Shows Form5 with a new folder listed in it through its open-folder command. Each file is
    ''' given as name and content.
    ''' </summary>
    Function Opened(ParamArray files As String()) As AreDore.Form5
        Dim folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Directory.CreateDirectory(folder)
        For i As Integer = 0 To files.Length - 1 Step 2
            File.WriteAllText(Path.Combine(folder, files(i)), files(i + 1))
        Next
        Dim main As AreDore.Form5 = AreDore.My.MyProject.Forms.Form5
        main.Show()
        main.TOpenFolder(folder)
        Return main
    End Function

    Function Row(ByVal main As AreDore.Form5, ByVal name As String) As ListViewItem
        Return main.ListView1.Items.Cast(Of ListViewItem)().Single(Function(r) r.Text = name)
    End Function

    ''' <summary>
    ''' A mouse click on the row of the named file.
    ''' </summary>
    Sub ClickRow(ByVal main As AreDore.Form5, ByVal name As String)
        Row(main, name).Selected = True
        Mouse(main.ListView1, "OnMouseClick")
    End Sub

    ''' <summary>
    ''' Raises a mouse event of the left button on the control, through its On method.
    ''' </summary>
    Sub Mouse(ByVal target As Control, ByVal handler As String)
        GetType(Control).GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(target, {New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)})
    End Sub

    ''' <summary>
    ''' Runs the action and waits until any search dialog it opened has closed itself. Each message
    ''' box shown meanwhile is closed; their texts are returned.
    ''' </summary>
    Function Messages(ByVal action As Action) As List(Of String)
        Dim texts As New List(Of String)
        Using timer As New Timer With {.Interval = 50}
            AddHandler timer.Tick, Sub()
                                       For Each box As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) MessageText.DeclaringType.IsInstanceOfType(f)).ToList()
                                           texts.Add(CStr(MessageText.GetValue(box)))
                                           box.Close()
                                       Next
                                   End Sub
            timer.Start()
            action()
            Dim until As Date = Now.AddMinutes(2)
            Do While Application.OpenForms.OfType(Of AreDore.Form2)().Any() AndAlso Now < until
                Application.DoEvents()
            Loop
        End Using
        Return texts
    End Function

End Module
