''' <summary>
''' Checks that key 3 turns "Secret12" into "Qeahov3(" and back again, and that GetPiece counts
''' fields from 1 and returns an empty string past the last field.
''' </summary>
Public Class modTasksTests
    <Fact>
    Public Sub EncryptAndDecryptPassword()
        Assert.Equal("Qeahov3(", EncryptPassword(3, "Secret12"))
        Assert.Equal("Secret12", DecryptPassword(3, "Qeahov3("))
    End Sub

    <Fact>
    Public Sub GetPieceByIndex()
        Assert.Equal("a", GetPiece("a|b|c", "|", 1))
        Assert.Equal("b", GetPiece("a|b|c", "|", 2))
        Assert.Equal("", GetPiece("a|b|c", "|", 4))
    End Sub
End Class
