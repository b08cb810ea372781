' Each test runs the viewer as the program's Main joins it, on files in a folder of its own.
Public Class ViewerTests
    Implements IDisposable

    ''' <summary>
    ''' Each test gets its own folder under the temp path, so the fixtures written below never
    ''' collide between tests.
    ''' </summary>
    Private ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())

    Public Sub New()
        Directory.CreateDirectory(Dir)
        ' With the folder as current directory, the relative names written here and passed to Main
        ' resolve into Dir. Main makes them full paths, which is why the tests expect
        ' Path.Combine(Dir, ...).
        Environment.CurrentDirectory = Dir
        ' The file carries both an xml-stylesheet instruction and an unrelated "keep me"
        ' instruction, so the export test can tell that only the stylesheet one is dropped.
        File.WriteAllText("r1.xml", "<?xml version=""1.0""?><?xml-stylesheet type=""text/xsl"" href=""s.xsl""?><?keep me?><r>one</r>")
        File.WriteAllText("r2.xml", "<r>two</r>")
        ' The encrypted fixture comes from the test output folder and is read by the decryption
        ' tests.
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "sec.xml_ENC"), "sec.xml_ENC")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Dir stops being the current directory before it is deleted with everything in it.
        Environment.CurrentDirectory = Path.GetTempPath()
        Directory.Delete(Dir, True)
    End Sub

    ' Runs Main on Args; Check gets the viewer once it runs, which is then closed if still open.
    Private Sub RunMain(ByVal Check As Action(Of xmlViewer), ByVal ParamArray Args() As String)
        Dim Failure As Exception = Nothing
        ' Tick fires on the UI thread once Application.Run in Main is pumping messages, so the
        ' timer must be started before Main blocks.
        Dim T As New Timer With {.Interval = 100}
        AddHandler T.Tick, Sub()
                               T.Stop()
                               ' OpenForms(0) is taken to be the viewer. After a stray form is
                               ' closed, the timer restarts so the viewer is still checked and
                               ' closed on a later tick.
                               If Application.OpenForms.Count > 1 Then
                                   ' Another form open is a message box of the viewer's: it fails the test.
                                   Failure = New Exception("The viewer opened a message box.")
                                   Application.OpenForms(1).Close()
                                   T.Start()
                                   Return
                               End If
                               Dim V As xmlViewer = Application.OpenForms(0)
                               Try
                                   ' Once a failure is recorded, Check is skipped, but the viewer
                                   ' is still closed so that Application.Run returns.
                                   If Failure Is Nothing Then Check(V)
                               Catch ex As Exception
                                   Failure = ex
                               End Try
                               If Not V.IsDisposed Then V.Close()
                           End Sub
        T.Start()
        Program.Main(Args)
        ' The failure is rethrown only after Main returns, on the test's own thread.
        If Failure IsNot Nothing Then Throw Failure
    End Sub

    ' Clicks B of V, answering the save dialog, if one opens, with the file name Dest.
    Private Sub ClickSavingAs(ByVal V As xmlViewer, ByVal B As Button, ByVal Dest As String)
        ' FileName is set before the click, so a dialog opened by the click starts with Dest.
        V.SFD.FileName = Dest
        Dim T As New Timer With {.Interval = 100}
        AddHandler T.Tick, Sub()
                               ' A modal dialog keeps pumping messages, so this timer ticks while
                               ' it is open. It presses the accept button of the first open form
                               ' other than V.
                               For Each F As Form In Application.OpenForms
                                   If F IsNot V Then
                                       T.Stop()
                                       CType(F.AcceptButton, IButtonControl).PerformClick()
                                       Exit For
                                   End If
                               Next
                           End Sub
        T.Start()
        B.PerformClick()
        ' If no dialog opened, stopping here keeps the timer from clicking some later form.
        T.Stop()
    End Sub

    <Fact>
    Public Sub MainListsTheFilesByReferenceAndShowsTheFirst()
        RunMain(Sub(V)
                    Assert.Equal("r1", V.lstFiles.Items(0).ToString())
                    Assert.Equal("r2", V.lstFiles.Items(1).ToString())
                    Assert.Equal(0, V.lstFiles.SelectedIndex)
                    Assert.Equal(Path.Combine(Dir, "r1.xml"), V.TextBox1.Text)
                    Assert.True(V.lstFiles.Visible)
                    Assert.Equal(128, V.FileView.Top)
                End Sub, "r1.xml", "r2.xml")
        RunMain(Sub(V)
                    Assert.Equal(Path.Combine(Dir, "r2.xml"), V.TextBox1.Text)
                    Assert.False(V.lstFiles.Visible)
                    Assert.Equal(2, V.FileView.Top)
                End Sub, "r2.xml")
        RunMain(Sub(V)
                    Assert.Equal(-1, V.lstFiles.SelectedIndex)
                    Assert.Equal("", V.TextBox1.Text)
                End Sub)
    End Sub

    <Fact>
    Public Sub AddFilesTakesTheCallersReferencesAndClearsTheList()
        RunMain(Sub(V)
                    Dim R() As String = {"first"}
                    V.AddFiles({"/a/r1.xml", "/a/r2.xml"}, R)
                    Assert.Equal("first", V.lstFiles.Items(0).ToString())
                    ' A references array shorter than the file list leaves later items whose text
                    ' is Nothing. R itself still holds one element.
                    Assert.Null(V.lstFiles.Items(1).ToString())
                    Assert.Single(R)
                    V.AddFiles("/a/r3.xml", "third")
                    Assert.Equal("third", V.lstFiles.Items(0).ToString())
                    ' Without a reference, only the last extension is cut: "r4.b.xml" gives
                    ' "r4.b". Each call replaces the earlier list.
                    V.AddFiles("/a/r4.b.xml")
                    Assert.Equal("r4.b", V.lstFiles.Items(0).ToString())
                    Assert.Equal(1, V.lstFiles.Items.Count)
                End Sub, "r1.xml", "r2.xml")
    End Sub

    <Fact>
    Public Sub ChoosingAnotherFileShowsIt()
        RunMain(Sub(V)
                    V.lstFiles.SelectedIndex = 1
                    Assert.Equal(Path.Combine(Dir, "r2.xml"), V.TextBox1.Text)
                End Sub, "r1.xml", "r2.xml")
    End Sub

    <Fact>
    Public Sub SaveXmlCopiesTheShownFile()
        RunMain(Sub(V) ClickSavingAs(V, V.SaveXMLBtn, Path.Combine(Dir, "copy.xml")), "r1.xml")
        ' Save XML leaves the text unchanged, processing instructions included.
        Assert.Equal(File.ReadAllText("r1.xml"), File.ReadAllText("copy.xml"))
    End Sub

    <Fact>
    Public Sub ExportXmlDropsOnlyTheStylesheetInstructions()
        RunMain(Sub(V)
                    Assert.False(V.SaveXMLBtn.Visible)
                    ClickSavingAs(V, V.ExportXMLBtn, Path.Combine(Dir, "out.xml"))
                End Sub, "/export", "r1.xml")
        Dim Exported As String = File.ReadAllText("out.xml")
        Assert.DoesNotContain("xml-stylesheet", Exported)
        Assert.Contains("<?keep me?>", Exported)
        Assert.Contains("<r>one</r>", Exported)
    End Sub

    <Fact>
    Public Sub WithNoFileListedNeitherButtonWrites()
        RunMain(Sub(V)
                    ClickSavingAs(V, V.SaveXMLBtn, Path.Combine(Dir, "copy.xml"))
                    ' SaveXMLBtn is hidden before the second click, matching the "/export" layout.
                    V.SaveXMLBtn.Visible = False
                    ClickSavingAs(V, V.ExportXMLBtn, Path.Combine(Dir, "out.xml"))
                End Sub)
        Assert.False(File.Exists("copy.xml"))
        Assert.False(File.Exists("out.xml"))
    End Sub

    <Fact>
    Public Sub CloseClosesTheViewer()
        RunMain(Sub(V)
                    V.CloseBtn.PerformClick()
                    Assert.True(V.IsDisposed)
                End Sub, "r1.xml")
    End Sub

    <Fact>
    Public Sub AnEncryptedFileIsShownFromADecryptedCopyThatIsDeletedAfter()
        Dim Copy As String = Path.Combine(Path.GetTempPath(), "sec.xml")
        RunMain(Sub(V)
                    Assert.Equal(Path.Combine(Dir, "sec.xml"), V.TextBox1.Text)
                    Assert.Equal("<?xml version=""1.0""?>" & vbLf & "<r>secret</r>" & vbLf, File.ReadAllText(Copy))
                    V.lstFiles.SelectedIndex = 1
                    Assert.False(File.Exists(Copy))
                    V.lstFiles.SelectedIndex = 0
                    Assert.True(File.Exists(Copy))
                End Sub, "sec.xml", "r1.xml")
        Assert.False(File.Exists(Copy))
    End Sub

    <Fact>
    Public Sub APlainFileIsShownBeforeItsEncryptedCopy()
        ' r1.xml_ENC sits beside the plain r1.xml. The stale temp copy is removed first, so the
        ' check below only sees a copy made by this run.
        File.Copy("sec.xml_ENC", "r1.xml_ENC")
        File.Delete(Path.Combine(Path.GetTempPath(), "r1.xml"))
        RunMain(Sub(V)
                    Assert.Equal(Path.Combine(Dir, "r1.xml"), V.TextBox1.Text)
                    Assert.False(File.Exists(Path.Combine(Path.GetTempPath(), "r1.xml")))
                End Sub, "r1.xml")
    End Sub
End Class
