''' <summary>
''' The main window: the file list of one folder, the file's details, its preview and the search
''' term. Form2 and Module1 read and write its controls through the default instance.
''' </summary>
Public Class Form5

End Class
