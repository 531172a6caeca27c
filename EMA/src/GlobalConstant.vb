''' <summary>
''' Holds the AutoCheckFlg enum, with MtCheck 0 and AtCheck 1.
''' </summary>
Public Class GlobalConstant

    Public Enum AutoCheckFlg
        MtCheck = 0
        AtCheck = 1
    End Enum

End Class
