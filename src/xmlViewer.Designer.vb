<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class xmlViewer
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(xmlViewer))
        Me.lstFiles = New System.Windows.Forms.ListBox()
        Me.FileView = New System.Windows.Forms.WebBrowser()
        Me.PrintBtn = New System.Windows.Forms.Button()
        Me.CloseBtn = New System.Windows.Forms.Button()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.ExportXMLBtn = New System.Windows.Forms.Button()
        Me.SFD = New System.Windows.Forms.SaveFileDialog()
        Me.SaveXMLBtn = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lstFiles
        '
        Me.lstFiles.FormattingEnabled = True
        Me.lstFiles.Location = New System.Drawing.Point(0, 1)
        Me.lstFiles.Name = "lstFiles"
        Me.lstFiles.Size = New System.Drawing.Size(251, 121)
        Me.lstFiles.TabIndex = 0
        '
        'FileView
        '
        Me.FileView.AllowWebBrowserDrop = False
        Me.FileView.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FileView.Location = New System.Drawing.Point(0, 128)
        Me.FileView.MinimumSize = New System.Drawing.Size(20, 20)
        Me.FileView.Name = "FileView"
        Me.FileView.Size = New System.Drawing.Size(854, 320)
        Me.FileView.TabIndex = 3
        '
        'PrintBtn
        '
        Me.PrintBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PrintBtn.Location = New System.Drawing.Point(698, 454)
        Me.PrintBtn.Name = "PrintBtn"
        Me.PrintBtn.Size = New System.Drawing.Size(75, 23)
        Me.PrintBtn.TabIndex = 4
        Me.PrintBtn.Text = "Print"
        Me.PrintBtn.UseVisualStyleBackColor = True
        '
        'CloseBtn
        '
        Me.CloseBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CloseBtn.Location = New System.Drawing.Point(779, 454)
        Me.CloseBtn.Name = "CloseBtn"
        Me.CloseBtn.Size = New System.Drawing.Size(75, 23)
        Me.CloseBtn.TabIndex = 5
        Me.CloseBtn.Text = "Close"
        Me.CloseBtn.UseVisualStyleBackColor = True
        '
        'TextBox1
        '
        Me.TextBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox1.Location = New System.Drawing.Point(0, 128)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.Size = New System.Drawing.Size(854, 20)
        Me.TextBox1.TabIndex = 7
        Me.TextBox1.Visible = False
        '
        'ExportXMLBtn
        '
        Me.ExportXMLBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ExportXMLBtn.Location = New System.Drawing.Point(617, 454)
        Me.ExportXMLBtn.Name = "ExportXMLBtn"
        Me.ExportXMLBtn.Size = New System.Drawing.Size(75, 23)
        Me.ExportXMLBtn.TabIndex = 8
        Me.ExportXMLBtn.Text = "Export XML"
        Me.ExportXMLBtn.UseVisualStyleBackColor = True
        '
        'SFD
        '
        Me.SFD.DefaultExt = "xml"
        Me.SFD.Filter = "xml files|*.xml"
        '
        'SaveXMLBtn
        '
        Me.SaveXMLBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SaveXMLBtn.Location = New System.Drawing.Point(617, 454)
        Me.SaveXMLBtn.Name = "SaveXMLBtn"
        Me.SaveXMLBtn.Size = New System.Drawing.Size(75, 23)
        Me.SaveXMLBtn.TabIndex = 9
        Me.SaveXMLBtn.Text = "Save XML"
        Me.SaveXMLBtn.UseVisualStyleBackColor = True
        '
        'xmlViewer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(862, 478)
        Me.Controls.Add(Me.SaveXMLBtn)
        Me.Controls.Add(Me.ExportXMLBtn)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.CloseBtn)
        Me.Controls.Add(Me.PrintBtn)
        Me.Controls.Add(Me.FileView)
        Me.Controls.Add(Me.lstFiles)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "xmlViewer"
        Me.Text = "   XML Viewer"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lstFiles As System.Windows.Forms.ListBox
    Friend WithEvents FileView As System.Windows.Forms.WebBrowser
    Friend WithEvents PrintBtn As System.Windows.Forms.Button
    Friend WithEvents CloseBtn As System.Windows.Forms.Button
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents ExportXMLBtn As System.Windows.Forms.Button
    Friend WithEvents SFD As System.Windows.Forms.SaveFileDialog
    Friend WithEvents SaveXMLBtn As Button
End Class
