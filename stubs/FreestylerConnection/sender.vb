' Stand-in for the FreestylerConnection library: FreeStyler DMX, the Windows lighting program that
' ShowTime drives, is not rebuilt here. Each call writes one line to standard output with what
' FreeStyler would receive, for example "FreeStyler command 525 255" or
' "FreeStyler message 5 01intro.chb". The namespace is this project's root namespace.

Public Class sender

    Public Shared Sub sendCommandFunction(ByVal command As Integer, ByVal value As Integer)
        Console.WriteLine("FreeStyler command " & command & " " & value)
    End Sub

    ' The bytes are turned back into text with the encoding the callers' StrToByteArray uses.
    Public Shared Sub sendMessageFunction(ByVal message As Byte(), ByVal id As Integer)
        Console.WriteLine("FreeStyler message " & id & " " & System.Text.Encoding.Default.GetString(message))
    End Sub

End Class
