<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CheckManualEditingWorks_20200213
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
        Me.CancelButton = New System.Windows.Forms.Button()
        Me.AllViewButton = New System.Windows.Forms.Button()
        Me.AllSheetButton = New System.Windows.Forms.Button()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.PictureBox7 = New System.Windows.Forms.PictureBox()
        Me.PictureBox6 = New System.Windows.Forms.PictureBox()
        Me.PictureBox5 = New System.Windows.Forms.PictureBox()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.bCurve = New System.Windows.Forms.Button()
        Me.bImage = New System.Windows.Forms.Button()
        Me.bDimension = New System.Windows.Forms.Button()
        Me.bCAD = New System.Windows.Forms.Button()
        Me.bTextNote = New System.Windows.Forms.Button()
        Me.bAnnotationSymbol = New System.Windows.Forms.Button()
        Me.bFilledRegion = New System.Windows.Forms.Button()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CancelButton
        '
        Me.CancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelButton.Location = New System.Drawing.Point(189, 348)
        Me.CancelButton.Name = "CancelButton"
        Me.CancelButton.Size = New System.Drawing.Size(87, 24)
        Me.CancelButton.TabIndex = 62
        Me.CancelButton.Text = "Cancel"
        Me.CancelButton.UseVisualStyleBackColor = True
        '
        'AllViewButton
        '
        Me.AllViewButton.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.AllViewButton.Location = New System.Drawing.Point(99, 6)
        Me.AllViewButton.Name = "AllViewButton"
        Me.AllViewButton.Size = New System.Drawing.Size(87, 24)
        Me.AllViewButton.TabIndex = 61
        Me.AllViewButton.Text = "All"
        Me.AllViewButton.UseVisualStyleBackColor = True
        '
        'AllSheetButton
        '
        Me.AllSheetButton.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.AllSheetButton.Location = New System.Drawing.Point(6, 6)
        Me.AllSheetButton.Name = "AllSheetButton"
        Me.AllSheetButton.Size = New System.Drawing.Size(87, 24)
        Me.AllSheetButton.TabIndex = 63
        Me.AllSheetButton.Text = "All Sheet"
        Me.AllSheetButton.UseVisualStyleBackColor = True
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(6, 73)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(180, 23)
        Me.ProgressBar1.TabIndex = 64
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(3, 48)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(70, 13)
        Me.Label12.TabIndex = 66
        Me.Label12.Text = "Progress Bar:"
        '
        'ColorDialog1
        '
        Me.ColorDialog1.FullOpen = True
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(12, 12)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(268, 330)
        Me.TabControl1.TabIndex = 69
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.AllSheetButton)
        Me.TabPage1.Controls.Add(Me.Label12)
        Me.TabPage1.Controls.Add(Me.AllViewButton)
        Me.TabPage1.Controls.Add(Me.ProgressBar1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(260, 304)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "View"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.GroupBox1)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(260, 304)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Override Graphic Settings"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.PictureBox7)
        Me.GroupBox1.Controls.Add(Me.PictureBox6)
        Me.GroupBox1.Controls.Add(Me.PictureBox5)
        Me.GroupBox1.Controls.Add(Me.PictureBox4)
        Me.GroupBox1.Controls.Add(Me.PictureBox3)
        Me.GroupBox1.Controls.Add(Me.PictureBox2)
        Me.GroupBox1.Controls.Add(Me.PictureBox1)
        Me.GroupBox1.Controls.Add(Me.bCurve)
        Me.GroupBox1.Controls.Add(Me.bImage)
        Me.GroupBox1.Controls.Add(Me.bDimension)
        Me.GroupBox1.Controls.Add(Me.bCAD)
        Me.GroupBox1.Controls.Add(Me.bTextNote)
        Me.GroupBox1.Controls.Add(Me.bAnnotationSymbol)
        Me.GroupBox1.Controls.Add(Me.bFilledRegion)
        Me.GroupBox1.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(187, 243)
        Me.GroupBox1.TabIndex = 85
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Category"
        '
        'PictureBox7
        '
        Me.PictureBox7.Location = New System.Drawing.Point(19, 200)
        Me.PictureBox7.Name = "PictureBox7"
        Me.PictureBox7.Size = New System.Drawing.Size(20, 16)
        Me.PictureBox7.TabIndex = 91
        Me.PictureBox7.TabStop = False
        '
        'PictureBox6
        '
        Me.PictureBox6.Location = New System.Drawing.Point(19, 171)
        Me.PictureBox6.Name = "PictureBox6"
        Me.PictureBox6.Size = New System.Drawing.Size(20, 16)
        Me.PictureBox6.TabIndex = 90
        Me.PictureBox6.TabStop = False
        '
        'PictureBox5
        '
        Me.PictureBox5.Location = New System.Drawing.Point(19, 142)
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.Size = New System.Drawing.Size(20, 16)
        Me.PictureBox5.TabIndex = 89
        Me.PictureBox5.TabStop = False
        '
        'PictureBox4
        '
        Me.PictureBox4.Location = New System.Drawing.Point(19, 113)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(20, 16)
        Me.PictureBox4.TabIndex = 88
        Me.PictureBox4.TabStop = False
        '
        'PictureBox3
        '
        Me.PictureBox3.Location = New System.Drawing.Point(19, 84)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(20, 16)
        Me.PictureBox3.TabIndex = 87
        Me.PictureBox3.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Location = New System.Drawing.Point(19, 55)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(20, 16)
        Me.PictureBox2.TabIndex = 86
        Me.PictureBox2.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Location = New System.Drawing.Point(19, 25)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(20, 16)
        Me.PictureBox1.TabIndex = 85
        Me.PictureBox1.TabStop = False
        '
        'bCurve
        '
        Me.bCurve.Location = New System.Drawing.Point(15, 22)
        Me.bCurve.Name = "bCurve"
        Me.bCurve.Size = New System.Drawing.Size(146, 22)
        Me.bCurve.TabIndex = 78
        Me.bCurve.Text = "Curve"
        Me.bCurve.UseVisualStyleBackColor = True
        '
        'bImage
        '
        Me.bImage.Location = New System.Drawing.Point(15, 196)
        Me.bImage.Name = "bImage"
        Me.bImage.Size = New System.Drawing.Size(146, 23)
        Me.bImage.TabIndex = 84
        Me.bImage.Text = "Image"
        Me.bImage.UseVisualStyleBackColor = True
        '
        'bDimension
        '
        Me.bDimension.Location = New System.Drawing.Point(15, 51)
        Me.bDimension.Name = "bDimension"
        Me.bDimension.Size = New System.Drawing.Size(146, 23)
        Me.bDimension.TabIndex = 79
        Me.bDimension.Text = " Dimension"
        Me.bDimension.UseVisualStyleBackColor = True
        '
        'bCAD
        '
        Me.bCAD.Location = New System.Drawing.Point(15, 167)
        Me.bCAD.Name = "bCAD"
        Me.bCAD.Size = New System.Drawing.Size(146, 23)
        Me.bCAD.TabIndex = 83
        Me.bCAD.Text = "CAD"
        Me.bCAD.UseVisualStyleBackColor = True
        '
        'bTextNote
        '
        Me.bTextNote.Location = New System.Drawing.Point(15, 80)
        Me.bTextNote.Name = "bTextNote"
        Me.bTextNote.Size = New System.Drawing.Size(146, 23)
        Me.bTextNote.TabIndex = 80
        Me.bTextNote.Text = "TextNote"
        Me.bTextNote.UseVisualStyleBackColor = True
        '
        'bAnnotationSymbol
        '
        Me.bAnnotationSymbol.Location = New System.Drawing.Point(15, 138)
        Me.bAnnotationSymbol.Name = "bAnnotationSymbol"
        Me.bAnnotationSymbol.Size = New System.Drawing.Size(146, 23)
        Me.bAnnotationSymbol.TabIndex = 82
        Me.bAnnotationSymbol.Text = "AnnotationSymbol"
        Me.bAnnotationSymbol.UseVisualStyleBackColor = True
        '
        'bFilledRegion
        '
        Me.bFilledRegion.Location = New System.Drawing.Point(15, 109)
        Me.bFilledRegion.Name = "bFilledRegion"
        Me.bFilledRegion.Size = New System.Drawing.Size(146, 23)
        Me.bFilledRegion.TabIndex = 81
        Me.bFilledRegion.Text = "FilledRegion"
        Me.bFilledRegion.UseVisualStyleBackColor = True
        '
        'CheckManualEditingWorks_20200213
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(288, 397)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.CancelButton)
        Me.Name = "CheckManualEditingWorks_20200213"
        Me.Text = "CheckManualEditingWorks_20200213"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CancelButton As System.Windows.Forms.Button
    Friend WithEvents AllViewButton As System.Windows.Forms.Button
    Friend WithEvents AllSheetButton As System.Windows.Forms.Button
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents bCurve As System.Windows.Forms.Button
    Friend WithEvents bImage As System.Windows.Forms.Button
    Friend WithEvents bDimension As System.Windows.Forms.Button
    Friend WithEvents bCAD As System.Windows.Forms.Button
    Friend WithEvents bTextNote As System.Windows.Forms.Button
    Friend WithEvents bAnnotationSymbol As System.Windows.Forms.Button
    Friend WithEvents bFilledRegion As System.Windows.Forms.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox7 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox6 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox5 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox

End Class
