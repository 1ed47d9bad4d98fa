<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmKousin02
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblLabel0 = New System.Windows.Forms.Label
        Me.txtInput0 = New System.Windows.Forms.TextBox
        Me.btnF1 = New System.Windows.Forms.Button
        Me.lblHelpMsg = New System.Windows.Forms.Label
        Me.lblMsg = New System.Windows.Forms.Label
        Me.btnF3 = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        Me.pbrProg0 = New System.Windows.Forms.ProgressBar
        Me.pbrProg1 = New System.Windows.Forms.ProgressBar
        Me.pbrProg2 = New System.Windows.Forms.ProgressBar
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblKosinHi = New System.Windows.Forms.Label
        Me.pbrProg3 = New System.Windows.Forms.ProgressBar
        Me.SuspendLayout()
        '
        'lblLabel0
        '
        Me.lblLabel0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblLabel0.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblLabel0.Location = New System.Drawing.Point(11, 29)
        Me.lblLabel0.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblLabel0.Name = "lblLabel0"
        Me.lblLabel0.Size = New System.Drawing.Size(99, 22)
        Me.lblLabel0.TabIndex = 0
        Me.lblLabel0.Text = "更新日付"
        Me.lblLabel0.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtInput0
        '
        Me.txtInput0.BackColor = System.Drawing.Color.White
        Me.txtInput0.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtInput0.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtInput0.Location = New System.Drawing.Point(111, 29)
        Me.txtInput0.Margin = New System.Windows.Forms.Padding(4)
        Me.txtInput0.MaxLength = 6
        Me.txtInput0.Name = "txtInput0"
        Me.txtInput0.Size = New System.Drawing.Size(79, 22)
        Me.txtInput0.TabIndex = 0
        Me.txtInput0.Tag = ""
        '
        'btnF1
        '
        Me.btnF1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnF1.Location = New System.Drawing.Point(11, 114)
        Me.btnF1.Margin = New System.Windows.Forms.Padding(4)
        Me.btnF1.Name = "btnF1"
        Me.btnF1.Size = New System.Drawing.Size(120, 25)
        Me.btnF1.TabIndex = 4
        Me.btnF1.TabStop = False
        Me.btnF1.Text = "終了(F1)"
        Me.btnF1.UseVisualStyleBackColor = True
        '
        'lblHelpMsg
        '
        Me.lblHelpMsg.AutoSize = True
        Me.lblHelpMsg.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblHelpMsg.Location = New System.Drawing.Point(11, 143)
        Me.lblHelpMsg.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblHelpMsg.Name = "lblHelpMsg"
        Me.lblHelpMsg.Size = New System.Drawing.Size(107, 15)
        Me.lblHelpMsg.TabIndex = 5
        Me.lblHelpMsg.Text = "メッセージ表示"
        '
        'lblMsg
        '
        Me.lblMsg.AutoSize = True
        Me.lblMsg.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblMsg.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.lblMsg.Location = New System.Drawing.Point(1, 1)
        Me.lblMsg.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblMsg.Name = "lblMsg"
        Me.lblMsg.Size = New System.Drawing.Size(172, 15)
        Me.lblMsg.TabIndex = 7
        Me.lblMsg.Text = "仕入先台帳を更新します。"
        '
        'btnF3
        '
        Me.btnF3.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnF3.Location = New System.Drawing.Point(140, 114)
        Me.btnF3.Margin = New System.Windows.Forms.Padding(4)
        Me.btnF3.Name = "btnF3"
        Me.btnF3.Size = New System.Drawing.Size(120, 25)
        Me.btnF3.TabIndex = 10
        Me.btnF3.TabStop = False
        Me.btnF3.Text = "実行(F3)"
        Me.btnF3.UseVisualStyleBackColor = True
        Me.btnF3.Visible = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.Label2.Location = New System.Drawing.Point(40, 74)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(298, 15)
        Me.Label2.TabIndex = 22
        Me.Label2.Text = "更新日付までの仕入支払データを処理します。"
        '
        'pbrProg0
        '
        Me.pbrProg0.Location = New System.Drawing.Point(1, 163)
        Me.pbrProg0.Name = "pbrProg0"
        Me.pbrProg0.Size = New System.Drawing.Size(101, 10)
        Me.pbrProg0.TabIndex = 25
        Me.pbrProg0.Visible = False
        '
        'pbrProg1
        '
        Me.pbrProg1.Location = New System.Drawing.Point(101, 163)
        Me.pbrProg1.Name = "pbrProg1"
        Me.pbrProg1.Size = New System.Drawing.Size(101, 10)
        Me.pbrProg1.TabIndex = 26
        Me.pbrProg1.Visible = False
        '
        'pbrProg2
        '
        Me.pbrProg2.Location = New System.Drawing.Point(201, 163)
        Me.pbrProg2.Name = "pbrProg2"
        Me.pbrProg2.Size = New System.Drawing.Size(101, 10)
        Me.pbrProg2.TabIndex = 27
        Me.pbrProg2.Visible = False
        '
        'Label1
        '
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(212, 29)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(99, 22)
        Me.Label1.TabIndex = 29
        Me.Label1.Text = "前回更新日付"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblKosinHi
        '
        Me.lblKosinHi.BackColor = System.Drawing.SystemColors.Window
        Me.lblKosinHi.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblKosinHi.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblKosinHi.Location = New System.Drawing.Point(312, 29)
        Me.lblKosinHi.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblKosinHi.Name = "lblKosinHi"
        Me.lblKosinHi.Size = New System.Drawing.Size(79, 22)
        Me.lblKosinHi.TabIndex = 30
        Me.lblKosinHi.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pbrProg3
        '
        Me.pbrProg3.Location = New System.Drawing.Point(301, 163)
        Me.pbrProg3.Name = "pbrProg3"
        Me.pbrProg3.Size = New System.Drawing.Size(101, 10)
        Me.pbrProg3.TabIndex = 31
        Me.pbrProg3.Visible = False
        '
        'frmKousin02
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.ClientSize = New System.Drawing.Size(404, 174)
        Me.Controls.Add(Me.pbrProg3)
        Me.Controls.Add(Me.lblKosinHi)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.pbrProg2)
        Me.Controls.Add(Me.pbrProg1)
        Me.Controls.Add(Me.pbrProg0)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnF3)
        Me.Controls.Add(Me.lblMsg)
        Me.Controls.Add(Me.lblHelpMsg)
        Me.Controls.Add(Me.btnF1)
        Me.Controls.Add(Me.txtInput0)
        Me.Controls.Add(Me.lblLabel0)
        Me.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(0, 163)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmKousin02"
        Me.ShowIcon = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "仕入先台帳更新"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblLabel0 As System.Windows.Forms.Label
    Friend WithEvents txtInput0 As System.Windows.Forms.TextBox
    Friend WithEvents btnF1 As System.Windows.Forms.Button
    Friend WithEvents lblHelpMsg As System.Windows.Forms.Label
    Friend WithEvents lblMsg As System.Windows.Forms.Label
    Friend WithEvents btnF3 As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents pbrProg0 As System.Windows.Forms.ProgressBar
    Friend WithEvents pbrProg1 As System.Windows.Forms.ProgressBar
    Friend WithEvents pbrProg2 As System.Windows.Forms.ProgressBar
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblKosinHi As System.Windows.Forms.Label
    Friend WithEvents pbrProg3 As System.Windows.Forms.ProgressBar

End Class
