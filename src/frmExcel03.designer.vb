<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmExcel03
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
        Me.lblLabel1 = New System.Windows.Forms.Label
        Me.txtInput1 = New System.Windows.Forms.TextBox
        Me.btnF1 = New System.Windows.Forms.Button
        Me.lblHelpMsg = New System.Windows.Forms.Label
        Me.btnF5 = New System.Windows.Forms.Button
        Me.lblMsg = New System.Windows.Forms.Label
        Me.btnF3 = New System.Windows.Forms.Button
        Me.lblLabel2 = New System.Windows.Forms.Label
        Me.txtInput2 = New System.Windows.Forms.TextBox
        Me.lblLabel3 = New System.Windows.Forms.Label
        Me.txtInput4 = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.pbrProg0 = New System.Windows.Forms.ProgressBar
        Me.pbrProg1 = New System.Windows.Forms.ProgressBar
        Me.pbrProg2 = New System.Windows.Forms.ProgressBar
        Me.lblLabel4 = New System.Windows.Forms.Label
        Me.txtInput5 = New System.Windows.Forms.TextBox
        Me.txtInput3 = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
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
        Me.lblLabel0.Text = "仕入先範囲"
        Me.lblLabel0.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtInput0
        '
        Me.txtInput0.BackColor = System.Drawing.Color.White
        Me.txtInput0.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtInput0.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtInput0.Location = New System.Drawing.Point(111, 29)
        Me.txtInput0.Margin = New System.Windows.Forms.Padding(4)
        Me.txtInput0.MaxLength = 8
        Me.txtInput0.Name = "txtInput0"
        Me.txtInput0.Size = New System.Drawing.Size(79, 22)
        Me.txtInput0.TabIndex = 0
        Me.txtInput0.Tag = ""
        '
        'lblLabel1
        '
        Me.lblLabel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblLabel1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblLabel1.Location = New System.Drawing.Point(191, 29)
        Me.lblLabel1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblLabel1.Name = "lblLabel1"
        Me.lblLabel1.Size = New System.Drawing.Size(39, 22)
        Me.lblLabel1.TabIndex = 2
        Me.lblLabel1.Text = "～"
        Me.lblLabel1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtInput1
        '
        Me.txtInput1.BackColor = System.Drawing.Color.White
        Me.txtInput1.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtInput1.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtInput1.Location = New System.Drawing.Point(231, 29)
        Me.txtInput1.Margin = New System.Windows.Forms.Padding(4)
        Me.txtInput1.MaxLength = 8
        Me.txtInput1.Name = "txtInput1"
        Me.txtInput1.Size = New System.Drawing.Size(79, 22)
        Me.txtInput1.TabIndex = 1
        Me.txtInput1.Tag = ""
        '
        'btnF1
        '
        Me.btnF1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnF1.Location = New System.Drawing.Point(11, 235)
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
        Me.lblHelpMsg.Location = New System.Drawing.Point(11, 264)
        Me.lblHelpMsg.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblHelpMsg.Name = "lblHelpMsg"
        Me.lblHelpMsg.Size = New System.Drawing.Size(107, 15)
        Me.lblHelpMsg.TabIndex = 5
        Me.lblHelpMsg.Text = "メッセージ表示"
        '
        'btnF5
        '
        Me.btnF5.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnF5.Location = New System.Drawing.Point(270, 235)
        Me.btnF5.Margin = New System.Windows.Forms.Padding(4)
        Me.btnF5.Name = "btnF5"
        Me.btnF5.Size = New System.Drawing.Size(120, 25)
        Me.btnF5.TabIndex = 6
        Me.btnF5.TabStop = False
        Me.btnF5.Text = "参照(F5)"
        Me.btnF5.UseVisualStyleBackColor = True
        '
        'lblMsg
        '
        Me.lblMsg.AutoSize = True
        Me.lblMsg.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblMsg.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.lblMsg.Location = New System.Drawing.Point(1, 1)
        Me.lblMsg.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblMsg.Name = "lblMsg"
        Me.lblMsg.Size = New System.Drawing.Size(187, 15)
        Me.lblMsg.TabIndex = 7
        Me.lblMsg.Text = "仕入先集計表を出力します。"
        '
        'btnF3
        '
        Me.btnF3.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnF3.Location = New System.Drawing.Point(140, 235)
        Me.btnF3.Margin = New System.Windows.Forms.Padding(4)
        Me.btnF3.Name = "btnF3"
        Me.btnF3.Size = New System.Drawing.Size(120, 25)
        Me.btnF3.TabIndex = 10
        Me.btnF3.TabStop = False
        Me.btnF3.Text = "実行(F3)"
        Me.btnF3.UseVisualStyleBackColor = True
        Me.btnF3.Visible = False
        '
        'lblLabel2
        '
        Me.lblLabel2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblLabel2.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblLabel2.Location = New System.Drawing.Point(11, 59)
        Me.lblLabel2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblLabel2.Name = "lblLabel2"
        Me.lblLabel2.Size = New System.Drawing.Size(99, 22)
        Me.lblLabel2.TabIndex = 19
        Me.lblLabel2.Text = "日付範囲"
        Me.lblLabel2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtInput2
        '
        Me.txtInput2.BackColor = System.Drawing.Color.White
        Me.txtInput2.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtInput2.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtInput2.Location = New System.Drawing.Point(111, 59)
        Me.txtInput2.Margin = New System.Windows.Forms.Padding(4)
        Me.txtInput2.MaxLength = 6
        Me.txtInput2.Name = "txtInput2"
        Me.txtInput2.Size = New System.Drawing.Size(79, 22)
        Me.txtInput2.TabIndex = 2
        '
        'lblLabel3
        '
        Me.lblLabel3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblLabel3.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblLabel3.Location = New System.Drawing.Point(11, 89)
        Me.lblLabel3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblLabel3.Name = "lblLabel3"
        Me.lblLabel3.Size = New System.Drawing.Size(99, 22)
        Me.lblLabel3.TabIndex = 20
        Me.lblLabel3.Text = "締日"
        Me.lblLabel3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtInput4
        '
        Me.txtInput4.BackColor = System.Drawing.Color.White
        Me.txtInput4.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtInput4.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtInput4.Location = New System.Drawing.Point(111, 89)
        Me.txtInput4.Margin = New System.Windows.Forms.Padding(4)
        Me.txtInput4.MaxLength = 2
        Me.txtInput4.Name = "txtInput4"
        Me.txtInput4.Size = New System.Drawing.Size(30, 22)
        Me.txtInput4.TabIndex = 4
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.Label2.Location = New System.Drawing.Point(30, 158)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(330, 15)
        Me.Label2.TabIndex = 22
        Me.Label2.Text = "日付範囲までの仕入支払データ対象に処理します。"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.Label3.Location = New System.Drawing.Point(30, 181)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(320, 35)
        Me.Label3.TabIndex = 23
        Me.Label3.Text = "締日や支払日は仕入先マスターに設定してある締日，支払日と同じ仕入先を処理します。"
        '
        'pbrProg0
        '
        Me.pbrProg0.Location = New System.Drawing.Point(1, 285)
        Me.pbrProg0.Name = "pbrProg0"
        Me.pbrProg0.Size = New System.Drawing.Size(101, 10)
        Me.pbrProg0.TabIndex = 25
        Me.pbrProg0.Visible = False
        '
        'pbrProg1
        '
        Me.pbrProg1.Location = New System.Drawing.Point(101, 285)
        Me.pbrProg1.Name = "pbrProg1"
        Me.pbrProg1.Size = New System.Drawing.Size(101, 10)
        Me.pbrProg1.TabIndex = 26
        Me.pbrProg1.Visible = False
        '
        'pbrProg2
        '
        Me.pbrProg2.Location = New System.Drawing.Point(201, 285)
        Me.pbrProg2.Name = "pbrProg2"
        Me.pbrProg2.Size = New System.Drawing.Size(101, 10)
        Me.pbrProg2.TabIndex = 27
        Me.pbrProg2.Visible = False
        '
        'lblLabel4
        '
        Me.lblLabel4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblLabel4.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblLabel4.Location = New System.Drawing.Point(11, 119)
        Me.lblLabel4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblLabel4.Name = "lblLabel4"
        Me.lblLabel4.Size = New System.Drawing.Size(99, 22)
        Me.lblLabel4.TabIndex = 28
        Me.lblLabel4.Text = "支払日"
        Me.lblLabel4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtInput5
        '
        Me.txtInput5.BackColor = System.Drawing.Color.White
        Me.txtInput5.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtInput5.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtInput5.Location = New System.Drawing.Point(111, 119)
        Me.txtInput5.Margin = New System.Windows.Forms.Padding(4)
        Me.txtInput5.MaxLength = 3
        Me.txtInput5.Name = "txtInput5"
        Me.txtInput5.Size = New System.Drawing.Size(30, 22)
        Me.txtInput5.TabIndex = 5
        '
        'txtInput3
        '
        Me.txtInput3.BackColor = System.Drawing.Color.White
        Me.txtInput3.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtInput3.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtInput3.Location = New System.Drawing.Point(231, 59)
        Me.txtInput3.Margin = New System.Windows.Forms.Padding(4)
        Me.txtInput3.MaxLength = 6
        Me.txtInput3.Name = "txtInput3"
        Me.txtInput3.Size = New System.Drawing.Size(79, 22)
        Me.txtInput3.TabIndex = 3
        Me.txtInput3.Tag = ""
        '
        'Label1
        '
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(191, 59)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(39, 22)
        Me.Label1.TabIndex = 30
        Me.Label1.Text = "～"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pbrProg3
        '
        Me.pbrProg3.Location = New System.Drawing.Point(301, 285)
        Me.pbrProg3.Name = "pbrProg3"
        Me.pbrProg3.Size = New System.Drawing.Size(101, 10)
        Me.pbrProg3.TabIndex = 31
        Me.pbrProg3.Visible = False
        '
        'frmExcel03
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(404, 296)
        Me.Controls.Add(Me.pbrProg3)
        Me.Controls.Add(Me.txtInput3)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txtInput5)
        Me.Controls.Add(Me.lblLabel4)
        Me.Controls.Add(Me.pbrProg2)
        Me.Controls.Add(Me.pbrProg1)
        Me.Controls.Add(Me.pbrProg0)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtInput4)
        Me.Controls.Add(Me.lblLabel3)
        Me.Controls.Add(Me.txtInput2)
        Me.Controls.Add(Me.lblLabel2)
        Me.Controls.Add(Me.btnF3)
        Me.Controls.Add(Me.lblMsg)
        Me.Controls.Add(Me.btnF5)
        Me.Controls.Add(Me.lblHelpMsg)
        Me.Controls.Add(Me.btnF1)
        Me.Controls.Add(Me.txtInput1)
        Me.Controls.Add(Me.lblLabel1)
        Me.Controls.Add(Me.txtInput0)
        Me.Controls.Add(Me.lblLabel0)
        Me.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmExcel03"
        Me.ShowIcon = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "仕入先集計表出力"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblLabel0 As System.Windows.Forms.Label
    Friend WithEvents txtInput0 As System.Windows.Forms.TextBox
    Friend WithEvents lblLabel1 As System.Windows.Forms.Label
    Friend WithEvents txtInput1 As System.Windows.Forms.TextBox
    Friend WithEvents btnF1 As System.Windows.Forms.Button
    Friend WithEvents lblHelpMsg As System.Windows.Forms.Label
    Friend WithEvents btnF5 As System.Windows.Forms.Button
    Friend WithEvents lblMsg As System.Windows.Forms.Label
    Friend WithEvents btnF3 As System.Windows.Forms.Button
    Friend WithEvents lblLabel2 As System.Windows.Forms.Label
    Friend WithEvents txtInput2 As System.Windows.Forms.TextBox
    Friend WithEvents lblLabel3 As System.Windows.Forms.Label
    Friend WithEvents txtInput4 As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents pbrProg0 As System.Windows.Forms.ProgressBar
    Friend WithEvents pbrProg1 As System.Windows.Forms.ProgressBar
    Friend WithEvents pbrProg2 As System.Windows.Forms.ProgressBar
    Friend WithEvents lblLabel4 As System.Windows.Forms.Label
    Friend WithEvents txtInput5 As System.Windows.Forms.TextBox
    Friend WithEvents txtInput3 As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents pbrProg3 As System.Windows.Forms.ProgressBar
End Class
