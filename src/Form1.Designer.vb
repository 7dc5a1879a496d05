<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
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

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.CheckBox4 = New System.Windows.Forms.CheckBox()
        Me.CheckBox3 = New System.Windows.Forms.CheckBox()
        Me.txtDbNm = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.optSel2 = New System.Windows.Forms.RadioButton()
        Me.optSel1 = New System.Windows.Forms.RadioButton()
        Me.cmdExe = New System.Windows.Forms.Button()
        Me.cmdSel2 = New System.Windows.Forms.Button()
        Me.cmdSel1 = New System.Windows.Forms.Button()
        Me.cmdEnd = New System.Windows.Forms.Button()
        Me.txtDb = New System.Windows.Forms.TextBox()
        Me.txtFile = New System.Windows.Forms.TextBox()
        Me.lblMessage1 = New System.Windows.Forms.Label()
        Me.lblVersion = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.lblPass = New System.Windows.Forms.Label()
        Me.Frame1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Info
        Me.Frame1.Controls.Add(Me.CheckBox4)
        Me.Frame1.Controls.Add(Me.CheckBox3)
        Me.Frame1.Controls.Add(Me.txtDbNm)
        Me.Frame1.Controls.Add(Me.Label2)
        Me.Frame1.Controls.Add(Me.optSel2)
        Me.Frame1.Controls.Add(Me.optSel1)
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(9, 24)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(535, 99)
        Me.Frame1.TabIndex = 1
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "処理指定"
        '
        'CheckBox4
        '
        Me.CheckBox4.AutoSize = True
        Me.CheckBox4.Location = New System.Drawing.Point(316, 30)
        Me.CheckBox4.Name = "CheckBox4"
        Me.CheckBox4.Size = New System.Drawing.Size(137, 16)
        Me.CheckBox4.TabIndex = 30
        Me.CheckBox4.Text = "バッチファイルで実行する"
        Me.CheckBox4.UseVisualStyleBackColor = True
        '
        'CheckBox3
        '
        Me.CheckBox3.AutoSize = True
        Me.CheckBox3.Location = New System.Drawing.Point(208, 30)
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.Size = New System.Drawing.Size(99, 16)
        Me.CheckBox3.TabIndex = 29
        Me.CheckBox3.Text = "IISの制御を行う"
        Me.CheckBox3.UseVisualStyleBackColor = True
        '
        'txtDbNm
        '
        Me.txtDbNm.AcceptsReturn = True
        Me.txtDbNm.BackColor = System.Drawing.SystemColors.Window
        Me.txtDbNm.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDbNm.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDbNm.Location = New System.Drawing.Point(208, 59)
        Me.txtDbNm.MaxLength = 0
        Me.txtDbNm.Name = "txtDbNm"
        Me.txtDbNm.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDbNm.Size = New System.Drawing.Size(278, 19)
        Me.txtDbNm.TabIndex = 2
        Me.txtDbNm.Text = "txtDbNm"
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Info
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(123, 63)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(88, 15)
        Me.Label2.TabIndex = 28
        Me.Label2.Text = "データベース名："
        '
        'optSel2
        '
        Me.optSel2.BackColor = System.Drawing.SystemColors.Info
        Me.optSel2.Cursor = System.Windows.Forms.Cursors.Default
        Me.optSel2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optSel2.Location = New System.Drawing.Point(34, 61)
        Me.optSel2.Name = "optSel2"
        Me.optSel2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optSel2.Size = New System.Drawing.Size(147, 19)
        Me.optSel2.TabIndex = 1
        Me.optSel2.TabStop = True
        Me.optSel2.Text = "復元"
        Me.optSel2.UseVisualStyleBackColor = False
        '
        'optSel1
        '
        Me.optSel1.BackColor = System.Drawing.SystemColors.Info
        Me.optSel1.Cursor = System.Windows.Forms.Cursors.Default
        Me.optSel1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optSel1.Location = New System.Drawing.Point(34, 29)
        Me.optSel1.Name = "optSel1"
        Me.optSel1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optSel1.Size = New System.Drawing.Size(147, 19)
        Me.optSel1.TabIndex = 0
        Me.optSel1.TabStop = True
        Me.optSel1.Text = "退避"
        Me.optSel1.UseVisualStyleBackColor = False
        '
        'cmdExe
        '
        Me.cmdExe.BackColor = System.Drawing.SystemColors.Control
        Me.cmdExe.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdExe.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdExe.ForeColor = System.Drawing.Color.Blue
        Me.cmdExe.Location = New System.Drawing.Point(349, 310)
        Me.cmdExe.Name = "cmdExe"
        Me.cmdExe.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdExe.Size = New System.Drawing.Size(91, 41)
        Me.cmdExe.TabIndex = 9
        Me.cmdExe.Text = "実行"
        Me.cmdExe.UseVisualStyleBackColor = False
        '
        'cmdSel2
        '
        Me.cmdSel2.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSel2.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSel2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSel2.Location = New System.Drawing.Point(507, 206)
        Me.cmdSel2.Name = "cmdSel2"
        Me.cmdSel2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSel2.Size = New System.Drawing.Size(37, 29)
        Me.cmdSel2.TabIndex = 8
        Me.cmdSel2.Text = "参照"
        Me.cmdSel2.UseVisualStyleBackColor = False
        '
        'cmdSel1
        '
        Me.cmdSel1.BackColor = System.Drawing.SystemColors.Control
        Me.cmdSel1.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdSel1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdSel1.Location = New System.Drawing.Point(506, 159)
        Me.cmdSel1.Name = "cmdSel1"
        Me.cmdSel1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdSel1.Size = New System.Drawing.Size(38, 29)
        Me.cmdSel1.TabIndex = 6
        Me.cmdSel1.Text = "参照"
        Me.cmdSel1.UseVisualStyleBackColor = False
        Me.cmdSel1.Visible = False
        '
        'cmdEnd
        '
        Me.cmdEnd.BackColor = System.Drawing.SystemColors.Control
        Me.cmdEnd.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdEnd.Font = New System.Drawing.Font("MS UI Gothic", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdEnd.ForeColor = System.Drawing.Color.Red
        Me.cmdEnd.Location = New System.Drawing.Point(449, 310)
        Me.cmdEnd.Name = "cmdEnd"
        Me.cmdEnd.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdEnd.Size = New System.Drawing.Size(91, 41)
        Me.cmdEnd.TabIndex = 10
        Me.cmdEnd.Text = "終了"
        Me.cmdEnd.UseVisualStyleBackColor = False
        '
        'txtDb
        '
        Me.txtDb.AcceptsReturn = True
        Me.txtDb.BackColor = System.Drawing.SystemColors.Window
        Me.txtDb.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtDb.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtDb.Location = New System.Drawing.Point(10, 163)
        Me.txtDb.MaxLength = 0
        Me.txtDb.Name = "txtDb"
        Me.txtDb.ReadOnly = True
        Me.txtDb.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtDb.Size = New System.Drawing.Size(488, 19)
        Me.txtDb.TabIndex = 5
        Me.txtDb.Text = "ｔｘｔDb"
        '
        'txtFile
        '
        Me.txtFile.AcceptsReturn = True
        Me.txtFile.BackColor = System.Drawing.SystemColors.Window
        Me.txtFile.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtFile.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtFile.Location = New System.Drawing.Point(9, 209)
        Me.txtFile.MaxLength = 0
        Me.txtFile.Name = "txtFile"
        Me.txtFile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtFile.Size = New System.Drawing.Size(489, 19)
        Me.txtFile.TabIndex = 7
        Me.txtFile.Text = "txtFile"
        '
        'lblMessage1
        '
        Me.lblMessage1.BackColor = System.Drawing.SystemColors.Info
        Me.lblMessage1.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblMessage1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMessage1.Location = New System.Drawing.Point(11, 280)
        Me.lblMessage1.Name = "lblMessage1"
        Me.lblMessage1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblMessage1.Size = New System.Drawing.Size(539, 19)
        Me.lblMessage1.TabIndex = 31
        Me.lblMessage1.Text = "lblMessage1"
        '
        'lblVersion
        '
        Me.lblVersion.AllowDrop = True
        Me.lblVersion.BackColor = System.Drawing.SystemColors.Info
        Me.lblVersion.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblVersion.ForeColor = System.Drawing.Color.Blue
        Me.lblVersion.Location = New System.Drawing.Point(7, 336)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblVersion.Size = New System.Drawing.Size(99, 13)
        Me.lblVersion.TabIndex = 30
        Me.lblVersion.Text = "V 1.10"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Info
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(9, 138)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(153, 15)
        Me.Label1.TabIndex = 28
        Me.Label1.Text = "PostgreSQLのインストール先："
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Info
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(9, 193)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(197, 15)
        Me.Label3.TabIndex = 27
        Me.Label3.Text = "退避・復元 ファイル名"
        '
        'lblMessage
        '
        Me.lblMessage.BackColor = System.Drawing.SystemColors.Info
        Me.lblMessage.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblMessage.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMessage.Location = New System.Drawing.Point(11, 248)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblMessage.Size = New System.Drawing.Size(487, 19)
        Me.lblMessage.TabIndex = 26
        Me.lblMessage.Text = "lblMessage"
        '
        'CheckBox2
        '
        Me.CheckBox2.AutoSize = True
        Me.CheckBox2.Location = New System.Drawing.Point(233, 137)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(67, 16)
        Me.CheckBox2.TabIndex = 4
        Me.CheckBox2.Text = "Dドライブ"
        Me.CheckBox2.UseVisualStyleBackColor = True
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(161, 137)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(67, 16)
        Me.CheckBox1.TabIndex = 3
        Me.CheckBox1.Text = "Cドライブ"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'lblPass
        '
        Me.lblPass.AllowDrop = True
        Me.lblPass.BackColor = System.Drawing.SystemColors.Info
        Me.lblPass.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblPass.ForeColor = System.Drawing.Color.Red
        Me.lblPass.Location = New System.Drawing.Point(308, 138)
        Me.lblPass.Name = "lblPass"
        Me.lblPass.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblPass.Size = New System.Drawing.Size(165, 13)
        Me.lblPass.TabIndex = 32
        Me.lblPass.Text = "パスワードファイルが存在しません"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Info
        Me.ClientSize = New System.Drawing.Size(556, 365)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblPass)
        Me.Controls.Add(Me.CheckBox2)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.cmdExe)
        Me.Controls.Add(Me.cmdSel2)
        Me.Controls.Add(Me.cmdSel1)
        Me.Controls.Add(Me.cmdEnd)
        Me.Controls.Add(Me.txtDb)
        Me.Controls.Add(Me.txtFile)
        Me.Controls.Add(Me.lblMessage1)
        Me.Controls.Add(Me.lblVersion)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.Frame1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Form1"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "データベース操作"
        Me.Frame1.ResumeLayout(False)
        Me.Frame1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public WithEvents optSel2 As System.Windows.Forms.RadioButton
    Public WithEvents optSel1 As System.Windows.Forms.RadioButton
    Public WithEvents cmdExe As System.Windows.Forms.Button
    Public WithEvents cmdSel2 As System.Windows.Forms.Button
    Public WithEvents cmdSel1 As System.Windows.Forms.Button
    Public WithEvents cmdEnd As System.Windows.Forms.Button
    Public WithEvents txtDb As System.Windows.Forms.TextBox
    Public WithEvents txtFile As System.Windows.Forms.TextBox
    Public WithEvents lblMessage1 As System.Windows.Forms.Label
    Public WithEvents lblVersion As System.Windows.Forms.Label
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents txtDbNm As System.Windows.Forms.TextBox
    Public WithEvents lblPass As System.Windows.Forms.Label
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox4 As System.Windows.Forms.CheckBox

End Class
