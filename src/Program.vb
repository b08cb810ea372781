Module Program
    ' Opens the viewer on the files named on the command line. A first argument "/export"
    ' hides Save XML, which shows Export XML in its place.
    Sub Main(ByVal args() As String)
        Dim Files As New List(Of String)(args)
        Dim V As New xmlViewer
        If Files.Count > 0 AndAlso Files(0) = "/export" Then
            V.SaveXMLBtn.Visible = False
            Files.RemoveAt(0)
        End If
        V.AddFiles(Files.ConvertAll(AddressOf IO.Path.GetFullPath).ToArray())
        Application.Run(V)
    End Sub
End Module
