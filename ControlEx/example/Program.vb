''' <summary>
''' Runs the frmTest form as the application's main window until it closes.
''' </summary>
Module Program
    Sub Main()
        System.Windows.Forms.Application.Run(New ControlEx.frmTest())
    End Sub
End Module
