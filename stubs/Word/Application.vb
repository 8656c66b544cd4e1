' A stand-in for Microsoft Word ("Word.Application"), which these machines lack. CreateObject
' finds it by its ProgId beside AreDore.exe. It holds only the members that AreDore calls, and
' hands the conversion to RTF on to LibreOffice (soffice).
<Runtime.InteropServices.ProgId("Word.Application")>
Public Class Application

    Private open_directory As String = ""

    Public ReadOnly Property Documents As New Documents(Me)

    Public Property ActiveDocument As Document

    Public Sub ChangeFileOpenDirectory(ByVal Path As String)
        open_directory = Local(Path)
    End Sub

    Public Sub Quit()
        ActiveDocument = Nothing
    End Sub

    ''' <summary>
    ''' The paths come joined with "\", which only Mono's own file calls map.
    ''' </summary>
    Friend Function Local(ByVal path As String) As String
        Return IO.Path.Combine(open_directory, path.Replace("\", "/"))
    End Function

End Class

Public Class Documents

    Private ReadOnly word As Application

    Friend Sub New(ByVal word As Application)
        Me.word = word
    End Sub

    ''' <summary>
    ''' Opens the file as the active document; a missing file raises an error, as in Word.
    ''' </summary>
    Public Function Open(ByVal FileName As String, ByVal ConfirmConversions As Boolean, ByVal [ReadOnly] As Boolean, ByVal AddToRecentFiles As Boolean,
                         ByVal PasswordDocument As String, ByVal PasswordTemplate As String, ByVal Revert As Boolean,
                         ByVal WritePasswordDocument As String, ByVal WritePasswordTemplate As String, ByVal Format As Integer) As Document
        Dim path As String = word.Local(FileName)
        If Not IO.File.Exists(path) Then Throw New IO.FileNotFoundException("Word could not open the file.", path)
        word.ActiveDocument = New Document(word, path)
        Return word.ActiveDocument
    End Function

End Class

Public Class Document

    Private Const FORMAT_RTF As Integer = 6

    Private ReadOnly word As Application
    Private ReadOnly path As String

    Friend Sub New(ByVal word As Application, ByVal path As String)
        Me.word = word
        Me.path = path
    End Sub

    ''' <summary>
    ''' Saves the document as RTF (FileFormat 6, the only format asked for) at FileName, converted by
    ''' soffice in a folder of its own. A document that soffice cannot convert raises an error.
    ''' </summary>
    Public Sub SaveAs(ByVal FileName As String, ByVal FileFormat As Integer, ByVal LockComments As Boolean, ByVal Password As String,
                      ByVal AddToRecentFiles As Boolean, ByVal WritePassword As String, ByVal ReadOnlyRecommended As Boolean,
                      ByVal EmbedTrueTypeFonts As Boolean, ByVal SaveNativePictureFormat As Boolean, ByVal SaveFormsData As Boolean,
                      ByVal SaveAsAOCELetter As Boolean)
        If FileFormat <> FORMAT_RTF Then Throw New NotSupportedException("Only RTF can be saved.")
        Dim out_path As String = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
        IO.Directory.CreateDirectory(out_path)
        Try
            Using soffice As Process = Process.Start(New ProcessStartInfo("soffice",
                    "--headless --convert-to rtf --outdir """ & out_path & """ """ & path & """") With {.UseShellExecute = False})
                soffice.WaitForExit()
            End Using
            Dim converted As String = IO.Path.Combine(out_path, IO.Path.GetFileNameWithoutExtension(path) & ".rtf")
            If Not IO.File.Exists(converted) Then Throw New IO.IOException("Word could not convert " & path & ".")
            IO.File.Copy(converted, word.Local(FileName), True)
        Finally
            IO.Directory.Delete(out_path, True)
        End Try
    End Sub

    Public Sub Close(ByVal SaveChanges As Boolean)
        word.ActiveDocument = Nothing
    End Sub

End Class
