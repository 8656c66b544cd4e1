Imports System.Threading

Public Class StartTest

    ''' <summary>
    ''' Runs the program's own start (the Sub Main that the compiler supplies) and waits for its
    ''' window: it must be Form5, titled "AreDore 1.2", and closing it must end the program, as only
    ''' the main window's closing does. Form2 must be creatable too, with its resources.
    ''' </summary>
    <Fact>
    Public Sub StartOpensForm5AsTheMainWindow()
        Dim main As Form = Nothing
        Dim others = Application.OpenForms.OfType(Of AreDore.Form5)().ToList()
        Dim program As New Thread(Sub() GetType(AreDore.Form5).Assembly.EntryPoint.Invoke(Nothing, {New String() {}}))
        program.Start()
        Dim until As Date = Now.AddSeconds(30)
        Do While main Is Nothing AndAlso Now < until AndAlso program.IsAlive
            Thread.Sleep(100)
            main = Application.OpenForms.OfType(Of AreDore.Form5)().Except(others).FirstOrDefault()
        Loop
        Assert.NotNull(main)
        Assert.Equal("AreDore 1.2", main.Text)
        main.Invoke(New MethodInvoker(AddressOf main.Close))
        Assert.True(program.Join(10000))

        Using search As New AreDore.Form2
            Assert.NotNull(search.Button1.BackgroundImage)
        End Using
    End Sub

End Class
