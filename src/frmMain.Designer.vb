<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.cmdExtract = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtFilename = New System.Windows.Forms.TextBox()
        Me.cmdProcess = New System.Windows.Forms.Button()
        Me.listTypes = New System.Windows.Forms.ListBox()
        Me.txtDXFFilename = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cmdCRTFile = New System.Windows.Forms.Button()
        Me.cmdOpenFile = New System.Windows.Forms.Button()
        Me.ofdFile = New System.Windows.Forms.OpenFileDialog()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'cmdExtract
        '
        Me.cmdExtract.Location = New System.Drawing.Point(317, 336)
        Me.cmdExtract.Name = "cmdExtract"
        Me.cmdExtract.Size = New System.Drawing.Size(75, 23)
        Me.cmdExtract.TabIndex = 0
        Me.cmdExtract.Text = "Extract"
        Me.cmdExtract.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(75, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "OSM XML File"
        '
        'txtFilename
        '
        Me.txtFilename.Location = New System.Drawing.Point(93, 6)
        Me.txtFilename.Name = "txtFilename"
        Me.txtFilename.Size = New System.Drawing.Size(254, 20)
        Me.txtFilename.TabIndex = 2
        '
        'cmdProcess
        '
        Me.cmdProcess.Location = New System.Drawing.Point(317, 278)
        Me.cmdProcess.Name = "cmdProcess"
        Me.cmdProcess.Size = New System.Drawing.Size(75, 23)
        Me.cmdProcess.TabIndex = 3
        Me.cmdProcess.Text = "Process"
        Me.cmdProcess.UseVisualStyleBackColor = True
        '
        'listTypes
        '
        Me.listTypes.FormattingEnabled = True
        Me.listTypes.Location = New System.Drawing.Point(15, 58)
        Me.listTypes.Name = "listTypes"
        Me.listTypes.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.listTypes.Size = New System.Drawing.Size(215, 303)
        Me.listTypes.TabIndex = 4
        '
        'txtDXFFilename
        '
        Me.txtDXFFilename.Location = New System.Drawing.Point(93, 32)
        Me.txtDXFFilename.Name = "txtDXFFilename"
        Me.txtDXFFilename.ReadOnly = True
        Me.txtDXFFilename.Size = New System.Drawing.Size(254, 20)
        Me.txtDXFFilename.TabIndex = 6
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 35)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(47, 13)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "DXF File"
        '
        'cmdCRTFile
        '
        Me.cmdCRTFile.Location = New System.Drawing.Point(317, 307)
        Me.cmdCRTFile.Name = "cmdCRTFile"
        Me.cmdCRTFile.Size = New System.Drawing.Size(75, 23)
        Me.cmdCRTFile.TabIndex = 7
        Me.cmdCRTFile.Text = "CRT File"
        Me.cmdCRTFile.UseVisualStyleBackColor = True
        '
        'cmdOpenFile
        '
        Me.cmdOpenFile.Location = New System.Drawing.Point(353, 4)
        Me.cmdOpenFile.Name = "cmdOpenFile"
        Me.cmdOpenFile.Size = New System.Drawing.Size(24, 23)
        Me.cmdOpenFile.TabIndex = 8
        Me.cmdOpenFile.Text = "..."
        Me.cmdOpenFile.UseVisualStyleBackColor = True
        '
        'ofdFile
        '
        Me.ofdFile.Filter = "OSM Files|*.osm;*.xml|All Files|*.*"
        Me.ofdFile.Title = "Find me an OSM file..."
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(232, 61)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(173, 143)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = resources.GetString("Label3.Text")
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(404, 371)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.cmdOpenFile)
        Me.Controls.Add(Me.cmdCRTFile)
        Me.Controls.Add(Me.txtDXFFilename)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.listTypes)
        Me.Controls.Add(Me.cmdProcess)
        Me.Controls.Add(Me.txtFilename)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmdExtract)
        Me.Name = "frmMain"
        Me.Text = "Mivemex's OSM --> DXF Converter"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdExtract As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtFilename As System.Windows.Forms.TextBox
    Friend WithEvents cmdProcess As System.Windows.Forms.Button
    Friend WithEvents listTypes As System.Windows.Forms.ListBox
    Friend WithEvents txtDXFFilename As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmdCRTFile As System.Windows.Forms.Button
    Friend WithEvents cmdOpenFile As System.Windows.Forms.Button
    Friend WithEvents ofdFile As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Label3 As System.Windows.Forms.Label

End Class
