' Stand-in for the table the dongle vendor's tool generates for the vendor's own keys: 300 pairs
' of 16-byte blocks (plain, encrypted) that RegClass.CheckDog compares. No key data is in it:
' every entry is left zero.
Public Class EncryptionArray1
    Public encryptionArray(299, 1)() As Byte

    Public Sub New()
        For r As Integer = 0 To 299
            encryptionArray(r, 0) = New Byte(15) {}
            encryptionArray(r, 1) = New Byte(15) {}
        Next
    End Sub
End Class
