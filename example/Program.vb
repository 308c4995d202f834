Module Program
    ' Prints each argument, its value read as a binary string, and its number written in binary.
    Sub Main(args As String())
        For Each arg In args
            Console.WriteLine("{0} {1} {2}", arg, GetBinDecNum(arg), GetDecBinStr(Val(arg)))
        Next
    End Sub
End Module
