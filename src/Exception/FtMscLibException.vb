Namespace Exception
''' <summary>
''' The exception FtMscLibEx throws when the library, a connection or the transfer area fails;
''' its message names the call and, where the library gave one, the library's error text.
''' </summary>
Public Class FtMscLibException
    Inherits System.Exception

    Public Sub New(message As String)
        MyBase.New(message)
    End Sub
End Class
End Namespace
