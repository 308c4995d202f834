''' <summary>
''' Checks that GetBinDecNum and GetDecBinStr convert between binary strings and numbers, and that
''' the shared globals start with their declared sizes and values.
''' </summary>
Public Class GlobalVarsTests

    <Fact>
    Public Sub GetBinDecNum_GivesTheValueOfABinaryString()
        ' "101" reads as 4 + 0 + 1 = 5.
        Assert.Equal(5L, GetBinDecNum("101"))
    End Sub

    <Fact>
    Public Sub GetBinDecNum_ReadsEmptyAndOddCharacters()
        Assert.Equal(0L, GetBinDecNum(""))
        ' A non-digit character reads as zero, any non-zero digit as a set bit.
        Assert.Equal(5L, GetBinDecNum("1a1"))
        ' The digit 2 counts as a set bit, so "21" reads as 2 + 1 = 3.
        Assert.Equal(3L, GetBinDecNum("21"))
    End Sub

    <Fact>
    Public Sub GetDecBinStr_GivesTheBinaryStringOfANumber()
        ' 6 = 4 + 2 + 0, written as "110".
        Assert.Equal("110", GetDecBinStr(6))
    End Sub

    <Fact>
    Public Sub GetDecBinStr_GivesZeroForZeroAndNegativeNumbers()
        Assert.Equal("0", GetDecBinStr(0))
        ' A negative number gives the single digit "0", with no sign.
        Assert.Equal("0", GetDecBinStr(-3))
    End Sub

    <Fact>
    Public Sub GlobalVars_HoldsOneCommManagerAndTheDeclaredBuffers()
        Assert.IsType(Of CommManager)(comm)
        For Each buffer In {StreamPosError, StreamCurrentPosition, StreamSpeed, StreamCurrent, StreamEncoderCounts, StreamEncoder}
            Assert.Equal(1001, buffer.Length)
        Next
        Assert.Equal(201, SendOk.Length)
        Assert.Equal(201, ResultError.Length)
        Assert.False(StartupFinished)
    End Sub

End Class
