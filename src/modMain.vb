Module modMain
    ''' <summary>
    ''' Arguments: the connection string, the company NIF and the business year.
    ''' </summary>
    Sub Main(ByVal args() As String)
        Application.Run(New frmDoc(args(0), args(1), args(2)))
    End Sub
End Module
