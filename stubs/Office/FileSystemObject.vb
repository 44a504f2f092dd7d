' Stand-in for Scripting.FileSystemObject: CreateObject("scripting.filesystemobject") finds it by its ProgId.
<ProgId("Scripting.FileSystemObject")>
Public Class FileSystemObject
    ''' <summary>The file name without folder and extension; Windows paths with backslashes are read too.</summary>
    Public Function GetBaseName(Path As String) As String
        Return IO.Path.GetFileNameWithoutExtension(Path.Replace("\"c, "/"c))
    End Function
End Class
