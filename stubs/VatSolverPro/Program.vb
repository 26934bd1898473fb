' Stand-in for the VAT Solver Pro desktop program that Gateway Solver's VatLauncher finds and starts. Its version
' resource names the product and publisher VatLauncher checks; when started it records its working folder, one line
' per start, in $STANDIN_VAT_LOG (default /tmp/vat-solver-pro-standin.log) and ends.
Module Program
    Sub Main()
        Dim log = Environment.GetEnvironmentVariable("STANDIN_VAT_LOG")
        IO.File.AppendAllText(If(String.IsNullOrEmpty(log), "/tmp/vat-solver-pro-standin.log", log), "started in " & Environment.CurrentDirectory & vbLf)
    End Sub
End Module
