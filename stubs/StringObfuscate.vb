' STAND-IN: the program's own obfuscation of the stored connection setting is not in these
' sources and is not rebuilt. This class hands the stored text on unchanged; it decodes nothing.
Public Class StringObfuscate
    Public Function UnObfuscateString(ByVal text As String) As String
        Return text
    End Function
End Class
