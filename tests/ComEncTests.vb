''' <summary>
''' Checks that Encrypt, reached through CreateObject by late binding, returns one fixed result.
''' </summary>
Public Class ComEncTests
    <Fact>
    Public Sub EncryptThroughCreateObjectGivesKnownAnswer()
        Dim enc As Object = CreateObject("QUADALIO.ComEnc")
        Assert.Equal("XmwOuLZcyXFbHvFEZVv%2bU1nnA0yVJZ7AYSGiu39Zga8%3d", enc.Encrypt("Hello, world", "secret"))
    End Sub
End Class
