''' <summary>
''' Checks a serial key. The key is digits; its last check digits must agree with a value computed
''' from the key's other digits, the name and the private key, reduced by Modulus. A DEMO key is the
''' check digits alone. A key that agrees only when the Expires date is mixed in is a dated key,
''' expired once that date has passed; any other agreeing key is permanent.
''' </summary>
Friend Class CDkey
    Public Enum CDStatus
        CDOkay = 0
        CDExpired = 1
        CDInvalid = 2
    End Enum

    Public Property Modulus As Integer

    Public Function Status(ByVal Name As String, ByVal Key As String, ByVal Expires As Date, ByVal PrivateKey As String) As CDStatus
        Dim iCheckLen As Integer = Len(CStr(Modulus - 1))
        If Len(Key) < iCheckLen OrElse Not Key Like New String("#"c, Len(Key)) Then Return CDStatus.CDInvalid
        Dim sBody As String = Left(Key, Len(Key) - iCheckLen)
        Dim sCheck As String = Right(Key, iCheckLen)
        If CheckDigits(sBody & Name & PrivateKey) = sCheck Then Return CDStatus.CDOkay
        If CheckDigits(sBody & Name & PrivateKey & Format(Expires, "yyyyMMdd")) = sCheck Then
            If Expires < Now Then Return CDStatus.CDExpired
            Return CDStatus.CDOkay
        End If
        Return CDStatus.CDInvalid
    End Function

    Private Function CheckDigits(ByVal sText As String) As String
        Dim lValue As Long = 0
        For i As Integer = 1 To Len(sText)
            lValue = (lValue * 31 + AscW(Mid(sText, i, 1))) Mod Modulus
        Next
        Return Format(lValue, New String("0"c, Len(CStr(Modulus - 1))))
    End Function
End Class
