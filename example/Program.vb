' Stands in for the COM client: there is no COM here, so CreateObject finds ComEnc by its name.
Module Program
    Sub Main(ByVal args() As String)
        Dim enc As Object = CreateObject("QUADALIO.ComEnc")
        Console.WriteLine(enc.Encrypt(args(0), args(1)))
    End Sub
End Module
