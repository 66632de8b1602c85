''' <summary>
''' The library's example: a plain form that opens only when the licence and password gate lets
''' it.
''' </summary>
Module Program
    Sub Main()
        Dim mainForm As New Form With {.Text = "W7MPCL example"}
        If W7MPCL.RegisterPWDOK.RegisteredAndPasswordOK(mainForm) Then
            Application.Run(mainForm)
        End If
    End Sub
End Module
