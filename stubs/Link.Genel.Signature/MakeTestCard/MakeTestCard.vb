' Set-up for the signature stand-in: makes the test card, a PKCS#12 file whose password is the PIN and whose certificate carries the VKN.
' mono MakeTestCard.exe --make-test-card <path.pfx> <vkn> <pin>
Module MakeTestCard
    Function Main(ByVal args As String()) As Integer
        If args.Length <> 4 OrElse args(0) <> "--make-test-card" Then
            Console.Error.WriteLine("usage: MakeTestCard.exe --make-test-card <path.pfx> <vkn> <pin>")
            Return 2
        End If
        Link.Genel.Signature.SignatureHelper.MakeTestCard(args(1), args(2), args(3))
        Console.WriteLine("card written: " & IO.Path.GetFullPath(args(1)) & " (+ .cer), VKN " & args(2))
        Return 0
    End Function
End Module
