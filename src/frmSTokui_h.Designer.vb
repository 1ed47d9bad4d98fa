<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSTokui_h
    Inherits System.Windows.Forms.Form

    'Form はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.grdGrid = New System.Windows.Forms.DataGridView
        Me.コード = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.名称 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.レコード番号 = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.btnF1 = New System.Windows.Forms.Button
        Me.lblHelpMsg = New System.Windows.Forms.Label
        CType(Me.grdGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grdGrid
        '
        Me.grdGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdGrid.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.コード, Me.名称, Me.レコード番号})
        Me.grdGrid.Location = New System.Drawing.Point(11, 15)
        Me.grdGrid.Margin = New System.Windows.Forms.Padding(4)
        Me.grdGrid.Name = "grdGrid"
        Me.grdGrid.RowHeadersWidth = 4
        Me.grdGrid.RowTemplate.Height = 21
        Me.grdGrid.Size = New System.Drawing.Size(310, 316)
        Me.grdGrid.TabIndex = 0
        '
        'コード
        '
        Me.コード.HeaderText = "コード"
        Me.コード.Name = "コード"
        '
        '名称
        '
        Me.名称.HeaderText = "名称"
        Me.名称.Name = "名称"
        Me.名称.Width = 200
        '
        'レコード番号
        '
        Me.レコード番号.HeaderText = "レコード番号"
        Me.レコード番号.Name = "レコード番号"
        Me.レコード番号.Visible = False
        Me.レコード番号.Width = 5
        '
        'btnF1
        '
        Me.btnF1.AutoSize = True
        Me.btnF1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnF1.Location = New System.Drawing.Point(11, 339)
        Me.btnF1.Margin = New System.Windows.Forms.Padding(4)
        Me.btnF1.Name = "btnF1"
        Me.btnF1.Size = New System.Drawing.Size(120, 25)
        Me.btnF1.TabIndex = 1
        Me.btnF1.Text = "中止(F1)"
        Me.btnF1.UseVisualStyleBackColor = True
        '
        'lblHelpMsg
        '
        Me.lblHelpMsg.AutoSize = True
        Me.lblHelpMsg.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblHelpMsg.Location = New System.Drawing.Point(11, 368)
        Me.lblHelpMsg.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblHelpMsg.Name = "lblHelpMsg"
        Me.lblHelpMsg.Size = New System.Drawing.Size(175, 15)
        Me.lblHelpMsg.TabIndex = 2
        Me.lblHelpMsg.Text = "データを選択して下さい。"
        '
        'frmSTokui_h
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(333, 392)
        Me.Controls.Add(Me.lblHelpMsg)
        Me.Controls.Add(Me.btnF1)
        Me.Controls.Add(Me.grdGrid)
        Me.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSTokui_h"
        Me.ShowIcon = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "仕入先検索"
        CType(Me.grdGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents grdGrid As System.Windows.Forms.DataGridView
    Friend WithEvents btnF1 As System.Windows.Forms.Button
    Friend WithEvents lblHelpMsg As System.Windows.Forms.Label
    Friend WithEvents コード As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents 名称 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents レコード番号 As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
