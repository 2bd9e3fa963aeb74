''' <summary>
''' Holds a shared registration flag, False until set, and runs the letter form.
''' </summary>
Module Module1
    Public valid_registration As Boolean

    Sub Main()
        Application.Run(New letter)
    End Sub
End Module
