''' <summary>
''' Holds a module-wide Clients array of per-client session records, a pair of password cipher
''' functions, a delimiter-based field extractor and a message-box error reporter. EncryptPassword
''' and DecryptPassword undo each other when given the same Number. Encryption shifts each character
''' up at odd positions and down at even positions, then Xors it with 10 - Number. Decryption
''' applies the same Xor first and then reverses the shift. Any caller of the module shares the
''' Clients array.
''' </summary>
Public Module modTasks
    Public Structure Client
        Dim Auth As Boolean
        Dim User As String
        Dim Status As AWAYSTATUS
        Dim iCount As Integer
        Dim rREC As String
        Dim Pong As Boolean
        Dim Version As String
    End Structure

    Public Enum AWAYSTATUS
        msgNONE = 0
        msgAWAY = 1
        msgBUSY = 2
        msgBRB = 3
    End Enum

    Public Clients() As Client

    ''' <summary>
    ''' With Number 3, "AB" gives "C8": 'A' 65+3=68, 68 Xor 7=67, and 'B' 66-3=63, 63 Xor 7=56.
    ''' </summary>
    Public Function EncryptPassword(ByVal Number As Byte, ByVal DecryptedPassword As String) As String
        Dim I As Integer
        Dim CharCode As Short
        Dim EncryptedPassword As String

        For I = 1 To Len(DecryptedPassword)
            CharCode = Asc(Mid(DecryptedPassword, I, 1))
            If I Mod 2 = 0 Then
                CharCode = CharCode - Number
            Else
                CharCode = CharCode + Number
            End If
            CharCode = (CharCode Xor (10 - Number))
            EncryptedPassword = EncryptedPassword & Chr(CharCode)
        Next
        EncryptPassword = EncryptedPassword
    End Function

    ''' <summary>
    ''' Returns the 1-based index-th field. E.g. GetPiece("a,b,c", ",", 2) strips "a," and returns
    ''' "b". An index below 1 or past the last field returns "".
    ''' </summary>
    Function GetPiece(ByVal from, ByVal delim, ByVal index) As String
        Dim work As String
        Dim n, i
        ' Appending delim terminates the last field, so the loop finds it like the others.
        work = from & delim
        n = InStr(work, CStr(delim))

        i = 0

        While n > 0
            i = i + 1
            If i = index Then
                GetPiece = Left(work, n - 1)
                Exit Function
            End If
            work = Right(work, Len(work) - n)
            n = InStr(work, CStr(delim))
        End While

        If i = 0 Then
            GetPiece = from
        Else
            GetPiece = ""
        End If
    End Function


    ''' <summary>
    ''' Runs the steps in reverse order of EncryptPassword, Xor and then shift, so "C8" with Number
    ''' 3 returns "AB".
    ''' </summary>
    Public Function DecryptPassword(ByVal Number As Byte, ByVal EncryptedPassword As String) As String
        Dim I As Integer
        Dim CharCode As Short
        Dim DecryptedPassword As String

        For I = 1 To Len(EncryptedPassword)
            CharCode = (Asc(Mid(EncryptedPassword, I, 1)) Xor (10 - Number))
            If I Mod 2 = 0 Then
                CharCode = CharCode + Number
            Else
                CharCode = CharCode - Number
            End If
            DecryptedPassword = DecryptedPassword & Chr(CharCode)
        Next
        DecryptPassword = DecryptedPassword
    End Function

    Public Sub HandleError(ByVal varMethod As String, ByVal varError As String)
        MsgBox(varMethod & vbCrLf & vbCrLf & varError)
    End Sub

End Module
