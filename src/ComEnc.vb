Option Explicit On
Imports System.Web
Imports System.Text
Imports System.Data
Imports System.IO
Imports System.Security.Cryptography

''' <summary>
''' Encrypts a string under a password and returns Base64 text made safe for URLs, exposed to COM
''' through the three GUIDs. The public Encrypt turns the text into UTF-16 bytes and derives a
''' 32-byte key and 16-byte IV from the password. It passes them to the private byte overload, which
''' runs Rijndael through a CryptoStream into a memory buffer.
''' </summary>
<Microsoft.VisualBasic.ComClass(ComEnc.ClassId, ComEnc.InterfaceId, ComEnc.EventsId)> _
Public Class ComEnc
    ''' <summary>
    ''' COM clients bind to these identifiers, so changing them breaks existing registrations.
    ''' </summary>
    Public Const ClassId As String = "0fefa4e7-5f23-41a3-8683-92873885cf19"
    Public Const InterfaceId As String = "67c01032-ea16-4797-9d3e-863d5a0908ab"
    Public Const EventsId As String = "c0a33d63-e5ce-4614-9349-2e4ed752be35"

    Public Sub New()

    End Sub
    Public Function Encrypt(ByVal clearText As String, ByVal Password As String) As String
        Dim clearBytes() As Byte = Encoding.Unicode.GetBytes(clearText)
        Dim pdb As New PasswordDeriveBytes(Password, _
            New Byte() {&H0, &H0, &H0, &H0, &H0, _
            &H0, &H0, &H0, &H0, &H0, &H0, _
            &H0, &H0, &H0, &H0, &H0, &H0, &H0})
        ' Both arguments are drawn from one deriver, left to right, so the first 32 derived bytes
        ' become the key and the following 16 the IV.
        Dim encryptedData() As Byte = Encrypt(clearBytes, pdb.GetBytes(32), pdb.GetBytes(16))
        ' Base64 output can contain '+', '/' and '=', which URL encoding escapes.
        Encrypt = HttpUtility.UrlEncode(Convert.ToBase64String(encryptedData))
    End Function
    Private Function Encrypt(ByVal clearData() As Byte, ByVal Key() As Byte, ByVal IV() As Byte) As Byte()
        Dim ms As New MemoryStream()
        Dim alg As Rijndael = Rijndael.Create()

        alg.Key = Key
        alg.IV = IV
        Dim cs As New CryptoStream(ms, alg.CreateEncryptor(), CryptoStreamMode.Write)

        cs.Write(clearData, 0, clearData.Length)
        ' Closing flushes the final padded block into ms, so ToArray must come after it.
        cs.Close()
        Encrypt = ms.ToArray()

    End Function
End Class
