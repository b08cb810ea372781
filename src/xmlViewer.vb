' Shows one or more files in a browser control and lets the user print, copy or export the one on
' display. AddFiles fills lstFiles with FileListItem entries. Load then selects the first entry
' and sets the layout, and every later selection change goes through ShowFile. ShowFile prefers a
' sibling file ending in _ENC, decrypting it to a path that DeleteLastFile removes on the next
' switch or when the form closes. TextBox1 holds the path on display, and the save and export
' handlers read their source from it, acting only when that path exists on disk.
Partial Class xmlViewer
    ''' <summary>
    ''' List entry that pairs a full path with the label shown in lstFiles; the ListBox displays
    ''' what ToString returns.
    ''' </summary>
    Private Class FileListItem
        Private mReference As String
        Private mPath As String
        Public Property Reference() As String
            Get
                Return mReference
            End Get
            Set(ByVal value As String)
                mReference = value
            End Set
        End Property
        Public Property Path() As String
            Get
                Return mPath
            End Get
            Set(ByVal value As String)
                mPath = value
            End Set
        End Property
        Public Sub New(ByVal FullPath As String)
            mPath = FullPath
            ' Reference is the file name without its folder and last extension. For
            ' C:\data\report.v1.xml, Mid gives report.v1.xml and cutting before the last dot
            ' leaves report.v1. A name with no dot is kept whole, and a path with no separator
            ' gives i = 0, so the full path is used.
            Dim i As Integer = InStrRev(mPath, IO.Path.DirectorySeparatorChar)
            mReference = Mid(mPath, i + 1)
            i = InStrRev(mReference, ".")
            If i > 0 Then
                mReference = Mid(mReference, 1, i - 1)
            End If
        End Sub
        Public Sub New(ByVal FullPath As String, ByVal Ref As String)
            mPath = FullPath
            mReference = Ref
        End Sub
        Public Overrides Function ToString() As String
            Return mReference
        End Function
    End Class

    ''' <summary>
    ''' Nothing when no entry is selected, so callers check SelectedIndex first.
    ''' </summary>
    Private ReadOnly Property File() As FileListItem
        Get
            Return CType(lstFiles.SelectedItem, FileListItem)
        End Get
    End Property

    ''' <summary>
    ''' Each overload replaces the list contents and swallows exceptions, so a failure partway
    ''' through keeps only the entries added before it.
    ''' </summary>
    Public Sub AddFiles(ByVal F() As String)
        lstFiles.Items.Clear()
        Try
            For I As Integer = 0 To UBound(F)
                lstFiles.Items.Add(New FileListItem(F(I)))
            Next
        Catch ex As Exception
        End Try
    End Sub
    Public Sub AddFiles(ByVal F() As String, ByVal R() As String)
        lstFiles.Items.Clear()
        Try
            ' Resizes R to match F. A shorter R gains Nothing labels for the extra files, and a
            ' longer one loses its surplus; the caller's array is left untouched.
            ReDim Preserve R(UBound(F))
            For I As Integer = 0 To UBound(F)
                lstFiles.Items.Add(New FileListItem(F(I), R(I)))
            Next
        Catch ex As Exception
        End Try
    End Sub
    Public Sub AddFiles(ByVal F As String)
        lstFiles.Items.Clear()
        Try
            lstFiles.Items.Add(New FileListItem(F))
        Catch ex As Exception
        End Try
    End Sub
    Public Sub AddFiles(ByVal F As String, ByVal R As String)
        lstFiles.Items.Clear()
        Try
            lstFiles.Items.Add(New FileListItem(F, R))
        Catch ex As Exception
        End Try
    End Sub

    Private Sub xmlViewer_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        ' Removes any decrypted copy when the form closes.
        DeleteLastFile()
        Dim T As New clsMemory
    End Sub

    Private Sub xmlViewer_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The list is hidden only for exactly one file, whose view then starts at 2 instead of
        ' 128, below the list.
        Dim V As Boolean = False
        If lstFiles.Items.Count = 1 Then
            lstFiles.SelectedIndex = 0
            lstFiles.Visible = False
            V = False
        ElseIf lstFiles.Items.Count > 1 Then
            lstFiles.SelectedIndex = 0
            lstFiles.Visible = True
            V = True
        Else
            lstFiles.Visible = True
            V = True
        End If
        If V Then
            TextBox1.Top = 128
        Else
            TextBox1.Top = 2
        End If
        FileView.Top = TextBox1.Top
        ' The viewer fills the space down to 6 pixels above the Close button.
        FileView.Height = CloseBtn.Top - FileView.Top - 6
        ShowFile()
    End Sub

    Private Sub lstFiles_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles lstFiles.SelectedIndexChanged
        ShowFile()
    End Sub

    Private Sub CloseBtn_Click(sender As Object, e As EventArgs) Handles CloseBtn.Click
        Me.Close()
    End Sub

    Private Sub PrintBtn_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PrintBtn.Click
        If lstFiles.SelectedIndex >= 0 Then
            FileView.ShowPrintDialog()
        End If
    End Sub

    Private Sub ShowFile()
        Try
            ' Skips the reload when TextBox1 already shows this path; setting SelectedIndex in
            ' Load has already displayed it by the time Load calls ShowFile.
            If lstFiles.SelectedIndex >= 0 AndAlso TextBox1.Text <> File.Path Then
                DeleteLastFile()
                FileView.Navigate("about:blank")
                Dim DecNeeded As Boolean = False
                Dim Src As String = File.Path
                Dim Dest As String = GetPath(File.Path, DecNeeded)
                ' Decrypts only when an _ENC file exists and the plain file is missing. The
                ' decrypted path is recorded so that the next switch or closing the form deletes
                ' it.
                If DecNeeded AndAlso Not My.Computer.FileSystem.FileExists(Src) Then
                    Src = VELROLIXEncryptor.cFileEnc.DecryptFile(Dest, "ENCRYPTION_PASSWORD_PLACEHOLDER")
                    LastLoadedFileToBeDeleted = Src
                End If
                FileView.Navigate(New Uri(Src))
                TextBox1.Text = File.Path
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    Private LastLoadedFileToBeDeleted As String = ""

    Private Sub DeleteLastFile()
        If LastLoadedFileToBeDeleted = "" Then
        ElseIf My.Computer.FileSystem.FileExists(LastLoadedFileToBeDeleted) Then
            ' Deletion errors are ignored, and the field is cleared either way, so a failed delete
            ' is not tried again.
            Try : My.Computer.FileSystem.DeleteFile(LastLoadedFileToBeDeleted) : Catch ex As Exception : End Try
        End If
        LastLoadedFileToBeDeleted = ""
    End Sub

    Public Function GetPath(ByVal Src As String, ByRef Dec As Boolean) As String
        ' For report.xml this looks for report.xml_ENC; Dec tells the caller which of the two
        ' paths was returned.
        Dim Dest As String = Src & "_ENC"
        If My.Computer.FileSystem.FileExists(Dest) Then
            Dec = True
            Return Dest
        Else
            Dec = False
            Return Src
        End If
    End Function

    Private Sub ExportXMLBtn_Click(sender As Object, e As EventArgs) Handles ExportXMLBtn.Click
        If ExportXMLBtn.Visible And ExportXMLBtn.Enabled Then
            Dim Src As String = TextBox1.Text
            If My.Computer.FileSystem.FileExists(Src) Then
                Dim fDest As String = GetFile()
                If fDest <> "" Then
                    Dim XD As New Xml.XmlDocument
                    XD.Load(Src)
                    Dim I As Integer = 0
                    ' The index advances only when no node is removed, because RemoveChild shifts
                    ' the later nodes down. This strips every top-level xml-stylesheet instruction
                    ' and keeps all other processing instructions.
                    While I < XD.ChildNodes.Count
                        If XD.ChildNodes.Item(I).NodeType = Xml.XmlNodeType.ProcessingInstruction Then
                            Dim PI As Xml.XmlProcessingInstruction = XD.ChildNodes.Item(I)
                            If PI.Target = "xml-stylesheet" Then
                                XD.RemoveChild(PI)
                            Else : I += 1
                            End If
                        Else : I += 1
                        End If
                    End While
                    XD.Save(fDest)
                End If
            End If
        End If
    End Sub

    Private Function GetFile() As String
        ' An empty string means the dialog was cancelled, and both handlers then do nothing.
        If SFD.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Return SFD.FileName
        End If
        Return ""
    End Function

    Private Sub SaveXMLBtn_Click(sender As Object, e As EventArgs) Handles SaveXMLBtn.Click
        If SaveXMLBtn.Visible And SaveXMLBtn.Enabled Then
            Dim Src As String = TextBox1.Text
            If My.Computer.FileSystem.FileExists(Src) Then
                Dim fDest As String = GetFile()
                ' Copies the file unchanged and overwrites any existing target, so unlike export
                ' it keeps the stylesheet instructions.
                If fDest <> "" Then My.Computer.FileSystem.CopyFile(Src, fDest, True)
            End If
        End If
    End Sub
End Class
