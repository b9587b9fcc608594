<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmOptions_LCS
    Inherits ctrlVirtualCtrl_Candela.frmVirtualOptions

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
        Me.ckCaption = New System.Windows.Forms.CheckBox
        Me.tbCaption = New System.Windows.Forms.TextBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.pbColor_F = New System.Windows.Forms.PictureBox
        Me.pbColor_U = New System.Windows.Forms.PictureBox
        Me.pbColor_B = New System.Windows.Forms.PictureBox
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnApply = New System.Windows.Forms.Button
        Me.tbTrappedL = New ctrlVirtualCtrl_Candela.TextBox_InRange
        Me.Label6 = New System.Windows.Forms.Label
        Me.cbLuminaireType = New System.Windows.Forms.ComboBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.cbBugRatingDoc = New System.Windows.Forms.ComboBox
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog
        Me.Label1 = New System.Windows.Forms.Label
        Me.GroupBox1.SuspendLayout()
        CType(Me.pbColor_F, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbColor_U, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbColor_B, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ckCaption
        '
        Me.ckCaption.AutoSize = True
        Me.ckCaption.Location = New System.Drawing.Point(12, 33)
        Me.ckCaption.Name = "ckCaption"
        Me.ckCaption.Size = New System.Drawing.Size(68, 17)
        Me.ckCaption.TabIndex = 31
        Me.ckCaption.Text = "Caption :"
        Me.ckCaption.UseVisualStyleBackColor = True
        '
        'tbCaption
        '
        Me.tbCaption.Location = New System.Drawing.Point(89, 32)
        Me.tbCaption.Name = "tbCaption"
        Me.tbCaption.Size = New System.Drawing.Size(238, 20)
        Me.tbCaption.TabIndex = 30
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.pbColor_F)
        Me.GroupBox1.Controls.Add(Me.pbColor_U)
        Me.GroupBox1.Controls.Add(Me.pbColor_B)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 167)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(315, 136)
        Me.GroupBox1.TabIndex = 29
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Display Color"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(19, 27)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(77, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Forward Light :"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(38, 63)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(64, 13)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Back Light :"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(52, 100)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(46, 13)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "Uplight :"
        '
        'pbColor_F
        '
        Me.pbColor_F.BackColor = System.Drawing.Color.White
        Me.pbColor_F.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pbColor_F.Location = New System.Drawing.Point(128, 22)
        Me.pbColor_F.Name = "pbColor_F"
        Me.pbColor_F.Size = New System.Drawing.Size(133, 23)
        Me.pbColor_F.TabIndex = 10
        Me.pbColor_F.TabStop = False
        '
        'pbColor_U
        '
        Me.pbColor_U.BackColor = System.Drawing.Color.White
        Me.pbColor_U.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pbColor_U.Location = New System.Drawing.Point(128, 96)
        Me.pbColor_U.Name = "pbColor_U"
        Me.pbColor_U.Size = New System.Drawing.Size(133, 23)
        Me.pbColor_U.TabIndex = 12
        Me.pbColor_U.TabStop = False
        '
        'pbColor_B
        '
        Me.pbColor_B.BackColor = System.Drawing.Color.White
        Me.pbColor_B.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pbColor_B.Location = New System.Drawing.Point(128, 58)
        Me.pbColor_B.Name = "pbColor_B"
        Me.pbColor_B.Size = New System.Drawing.Size(133, 23)
        Me.pbColor_B.TabIndex = 11
        Me.pbColor_B.TabStop = False
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(224, 314)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(103, 26)
        Me.btnCancel.TabIndex = 27
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnApply
        '
        Me.btnApply.Location = New System.Drawing.Point(94, 314)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Size = New System.Drawing.Size(103, 26)
        Me.btnApply.TabIndex = 26
        Me.btnApply.Text = "Apply"
        Me.btnApply.UseVisualStyleBackColor = True
        '
        'tbTrappedL
        '
        Me.tbTrappedL.Location = New System.Drawing.Point(174, 133)
        Me.tbTrappedL.Name = "tbTrappedL"
        Me.tbTrappedL.Size = New System.Drawing.Size(88, 20)
        Me.tbTrappedL.TabIndex = 25
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(17, 136)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(131, 13)
        Me.Label6.TabIndex = 24
        Me.Label6.Text = "Trapped Light (0.0 ~ 1.0) :"
        '
        'cbLuminaireType
        '
        Me.cbLuminaireType.FormattingEnabled = True
        Me.cbLuminaireType.Location = New System.Drawing.Point(89, 94)
        Me.cbLuminaireType.Name = "cbLuminaireType"
        Me.cbLuminaireType.Size = New System.Drawing.Size(238, 21)
        Me.cbLuminaireType.TabIndex = 23
        Me.cbLuminaireType.Tag = "aaaa"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(15, 97)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(58, 13)
        Me.Label2.TabIndex = 22
        Me.Label2.Text = "Luminaire :"
        '
        'cbBugRatingDoc
        '
        Me.cbBugRatingDoc.FormattingEnabled = True
        Me.cbBugRatingDoc.Location = New System.Drawing.Point(89, 64)
        Me.cbBugRatingDoc.Name = "cbBugRatingDoc"
        Me.cbBugRatingDoc.Size = New System.Drawing.Size(114, 21)
        Me.cbBugRatingDoc.TabIndex = 21
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(38, 67)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(45, 13)
        Me.Label1.TabIndex = 20
        Me.Label1.Text = "IESNA :"
        '
        'frmOptions_LCS
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(339, 346)
        Me.Controls.Add(Me.ckCaption)
        Me.Controls.Add(Me.tbCaption)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.tbTrappedL)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnApply)
        Me.Controls.Add(Me.cbLuminaireType)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.cbBugRatingDoc)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.Name = "frmOptions_LCS"
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.cbBugRatingDoc, 0)
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.Controls.SetChildIndex(Me.cbLuminaireType, 0)
        Me.Controls.SetChildIndex(Me.btnApply, 0)
        Me.Controls.SetChildIndex(Me.btnCancel, 0)
        Me.Controls.SetChildIndex(Me.Label6, 0)
        Me.Controls.SetChildIndex(Me.tbTrappedL, 0)
        Me.Controls.SetChildIndex(Me.GroupBox1, 0)
        Me.Controls.SetChildIndex(Me.tbCaption, 0)
        Me.Controls.SetChildIndex(Me.ckCaption, 0)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.pbColor_F, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbColor_U, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbColor_B, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ckCaption As System.Windows.Forms.CheckBox
    Friend WithEvents tbCaption As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents pbColor_F As System.Windows.Forms.PictureBox
    Friend WithEvents pbColor_U As System.Windows.Forms.PictureBox
    Friend WithEvents pbColor_B As System.Windows.Forms.PictureBox
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnApply As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cbLuminaireType As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cbBugRatingDoc As System.Windows.Forms.ComboBox
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents tbTrappedL As ctrlVirtualCtrl_Candela.TextBox_InRange
End Class
