''' <summary>
''' Shared message strings; they are fields, not constants, so they can be reassigned.
''' </summary>
Public Class Message
    '共通
    Public Shared E1001 As String = "there is no such file."
    Public Shared E1002 As String = "it is required item."

End Class
