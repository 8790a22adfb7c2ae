''' <summary>
''' Turns a string of character triples into a shorter string, one output character per group of
''' three input characters, so a 12-character input yields 4 characters. If the input length is not
''' a multiple of three, the result is an empty string.
''' </summary>
Public Class basicEncriptionKeys

    Public Function decript(ByVal encriptedEmail As String) As String


        Dim key() As Char
        Dim decriptedEmailString As String
        Dim outputString As String = ""
        ' Input is lowercased first, so upper- and lower-case letters decode alike.
        encriptedEmail = encriptedEmail.ToLower()
        Dim asciiPosition As Integer
        Dim outputAsciiPosition As Integer
        Dim keyAsciiPosition As Integer
        Dim outputString1, outputString2, outputString3 As String

        Dim keyString1, keyString2, keyString3 As String
        Dim decriptedEmailString1, decriptedEmailString2, decriptedEmailString3 As String


        If encriptedEmail.Count Mod CInt(3) <> 0 Then
            Return ""
        End If

        ' Makes one output slot per triple: New Char(n - 1) declares upper bound n - 1, giving
        ' exactly n elements.
        key = New Char(encriptedEmail.Count \ 3 - 1) {}

        For i = 0 To key.Count - 1
            ' Even-numbered triples (0, 2, 4 and so on) subtract 100 from each character code, and
            ' odd-numbered ones subtract 54. The input must have been built with the same
            ' alternating offsets.
            If i Mod 2 = 0 Then
                keyString1 = encriptedEmail.Substring(i * 3, 1)
                keyString2 = encriptedEmail.Substring(i * 3 + 1, 1)
                keyString3 = encriptedEmail.Substring(i * 3 + 2, 1)

                keyAsciiPosition = Microsoft.VisualBasic.Asc(keyString1) - 100
                outputAsciiPosition = Microsoft.VisualBasic.Asc(keyString2) - 100
                asciiPosition = Microsoft.VisualBasic.Asc(keyString3) - 100

                decriptedEmailString1 = Microsoft.VisualBasic.Chr(keyAsciiPosition)
                decriptedEmailString2 = Microsoft.VisualBasic.Chr(outputAsciiPosition)
                decriptedEmailString3 = Microsoft.VisualBasic.Chr(asciiPosition)
                decriptedEmailString = decriptedEmailString1 + decriptedEmailString2 + decriptedEmailString3
                ' The three shifted characters are joined into a string, which Chr implicitly
                ' converts to a number before producing the output character. This relies on
                ' Option Strict being off and on the joined text reading as a number.
                key(i) = Microsoft.VisualBasic.Chr(decriptedEmailString)
            Else

                outputString1 = encriptedEmail.Substring(i * 3, 1)
                outputString2 = encriptedEmail.Substring(i * 3 + 1, 1)
                outputString3 = encriptedEmail.Substring(i * 3 + 2, 1)

                keyAsciiPosition = Microsoft.VisualBasic.Asc(outputString1) - 54
                outputAsciiPosition = Microsoft.VisualBasic.Asc(outputString2) - 54
                asciiPosition = Microsoft.VisualBasic.Asc(outputString3) - 54

                decriptedEmailString1 = Microsoft.VisualBasic.Chr(keyAsciiPosition)
                decriptedEmailString2 = Microsoft.VisualBasic.Chr(outputAsciiPosition)
                decriptedEmailString3 = Microsoft.VisualBasic.Chr(asciiPosition)
                decriptedEmailString = decriptedEmailString1 + decriptedEmailString2 + decriptedEmailString3
                key(i) = Microsoft.VisualBasic.Chr(decriptedEmailString)

            End If

        Next


        ' The output characters keep the order of their triples.
        outputString = (New String(key))

        Return outputString
    End Function

End Class
