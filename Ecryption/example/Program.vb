''' <summary>
''' Prints the result of EncryptPassword, DecryptPassword or GetPiece as chosen by args(0),
''' converting the key with CByte and the index with CInt. A missing argument, a failed conversion
''' or an unknown verb each ends in HandleError tagged "Main".
''' </summary>
Module Program
    Sub Main(ByVal args() As String)
        Try
            Select Case args(0)
                Case "encrypt"
                    Console.WriteLine(EncryptPassword(CByte(args(1)), args(2)))
                Case "decrypt"
                    Console.WriteLine(DecryptPassword(CByte(args(1)), args(2)))
                Case "piece"
                    Console.WriteLine(GetPiece(args(1), args(2), CInt(args(3))))
                Case Else
                    Throw New ArgumentException("encrypt N TEXT | decrypt N TEXT | piece TEXT DELIM INDEX")
            End Select
        Catch ex As Exception
            HandleError("Main", ex.Message)
        End Try
    End Sub
End Module
