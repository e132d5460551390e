''' <summary>
''' Stand-in for the display maker's script compiler ediptftcomp.exe, a host program that can't be
''' had here: given "file.kmc" it writes "file.df" holding the script as it is, which the tower
''' stand-in reads, and exits 0.
''' </summary>
Module Compiler
    Function Main(ByVal Args() As String) As Integer
        IO.File.Copy(Args(0), IO.Path.ChangeExtension(Args(0), ".df"), True)
        Return 0
    End Function
End Module
