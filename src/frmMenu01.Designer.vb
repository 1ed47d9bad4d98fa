<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMenu01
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
        Me.btnMonita01 = New System.Windows.Forms.Button
        Me.btnExcel01 = New System.Windows.Forms.Button
        Me.btnExcel02 = New System.Windows.Forms.Button
        Me.btnExcel03 = New System.Windows.Forms.Button
        Me.btnKousin01 = New System.Windows.Forms.Button
        Me.btnKousin02 = New System.Windows.Forms.Button
        Me.btnNyukin_h = New System.Windows.Forms.Button
        Me.btnBackup = New System.Windows.Forms.Button
        Me.btnRestore = New System.Windows.Forms.Button
        Me.btnF1 = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'btnMonita01
        '
        Me.btnMonita01.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnMonita01.Location = New System.Drawing.Point(15, 15)
        Me.btnMonita01.Margin = New System.Windows.Forms.Padding(4)
        Me.btnMonita01.Name = "btnMonita01"
        Me.btnMonita01.Size = New System.Drawing.Size(260, 27)
        Me.btnMonita01.TabIndex = 0
        Me.btnMonita01.Text = "確定更新前仕入台帳モニタ"
        Me.btnMonita01.UseVisualStyleBackColor = True
        '
        'btnExcel01
        '
        Me.btnExcel01.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnExcel01.Location = New System.Drawing.Point(15, 48)
        Me.btnExcel01.Margin = New System.Windows.Forms.Padding(4)
        Me.btnExcel01.Name = "btnExcel01"
        Me.btnExcel01.Size = New System.Drawing.Size(260, 27)
        Me.btnExcel01.TabIndex = 1
        Me.btnExcel01.Text = "確定更新前仕入台帳出力"
        Me.btnExcel01.UseVisualStyleBackColor = True
        '
        'btnExcel02
        '
        Me.btnExcel02.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnExcel02.Location = New System.Drawing.Point(15, 81)
        Me.btnExcel02.Margin = New System.Windows.Forms.Padding(4)
        Me.btnExcel02.Name = "btnExcel02"
        Me.btnExcel02.Size = New System.Drawing.Size(260, 27)
        Me.btnExcel02.TabIndex = 2
        Me.btnExcel02.Text = "確定更新前仕入一覧表出力"
        Me.btnExcel02.UseVisualStyleBackColor = True
        '
        'btnExcel03
        '
        Me.btnExcel03.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnExcel03.Location = New System.Drawing.Point(15, 114)
        Me.btnExcel03.Margin = New System.Windows.Forms.Padding(4)
        Me.btnExcel03.Name = "btnExcel03"
        Me.btnExcel03.Size = New System.Drawing.Size(260, 27)
        Me.btnExcel03.TabIndex = 3
        Me.btnExcel03.Text = "仕入先集計表出力"
        Me.btnExcel03.UseVisualStyleBackColor = True
        '
        'btnKousin01
        '
        Me.btnKousin01.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnKousin01.Location = New System.Drawing.Point(15, 147)
        Me.btnKousin01.Margin = New System.Windows.Forms.Padding(4)
        Me.btnKousin01.Name = "btnKousin01"
        Me.btnKousin01.Size = New System.Drawing.Size(260, 27)
        Me.btnKousin01.TabIndex = 4
        Me.btnKousin01.Text = "支払予定表更新"
        Me.btnKousin01.UseVisualStyleBackColor = True
        '
        'btnKousin02
        '
        Me.btnKousin02.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnKousin02.Location = New System.Drawing.Point(15, 180)
        Me.btnKousin02.Margin = New System.Windows.Forms.Padding(4)
        Me.btnKousin02.Name = "btnKousin02"
        Me.btnKousin02.Size = New System.Drawing.Size(260, 27)
        Me.btnKousin02.TabIndex = 5
        Me.btnKousin02.Text = "仕入先台帳更新"
        Me.btnKousin02.UseVisualStyleBackColor = True
        '
        'btnNyukin_h
        '
        Me.btnNyukin_h.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnNyukin_h.Location = New System.Drawing.Point(15, 213)
        Me.btnNyukin_h.Margin = New System.Windows.Forms.Padding(4)
        Me.btnNyukin_h.Name = "btnNyukin_h"
        Me.btnNyukin_h.Size = New System.Drawing.Size(260, 27)
        Me.btnNyukin_h.TabIndex = 6
        Me.btnNyukin_h.Text = "支払区分"
        Me.btnNyukin_h.UseVisualStyleBackColor = True
        '
        'btnBackup
        '
        Me.btnBackup.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnBackup.Location = New System.Drawing.Point(15, 246)
        Me.btnBackup.Margin = New System.Windows.Forms.Padding(4)
        Me.btnBackup.Name = "btnBackup"
        Me.btnBackup.Size = New System.Drawing.Size(260, 27)
        Me.btnBackup.TabIndex = 7
        Me.btnBackup.Text = "データのバックアップ"
        Me.btnBackup.UseVisualStyleBackColor = True
        '
        'btnRestore
        '
        Me.btnRestore.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnRestore.Location = New System.Drawing.Point(15, 279)
        Me.btnRestore.Margin = New System.Windows.Forms.Padding(4)
        Me.btnRestore.Name = "btnRestore"
        Me.btnRestore.Size = New System.Drawing.Size(260, 27)
        Me.btnRestore.TabIndex = 8
        Me.btnRestore.Text = "リストア"
        Me.btnRestore.UseVisualStyleBackColor = True
        '
        'btnF1
        '
        Me.btnF1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnF1.Location = New System.Drawing.Point(15, 322)
        Me.btnF1.Margin = New System.Windows.Forms.Padding(4)
        Me.btnF1.Name = "btnF1"
        Me.btnF1.Size = New System.Drawing.Size(260, 27)
        Me.btnF1.TabIndex = 9
        Me.btnF1.Text = "終了(F1)"
        Me.btnF1.UseVisualStyleBackColor = True
        '
        'frmMenu01
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(290, 367)
        Me.Controls.Add(Me.btnMonita01)
        Me.Controls.Add(Me.btnExcel01)
        Me.Controls.Add(Me.btnExcel02)
        Me.Controls.Add(Me.btnExcel03)
        Me.Controls.Add(Me.btnKousin01)
        Me.Controls.Add(Me.btnKousin02)
        Me.Controls.Add(Me.btnNyukin_h)
        Me.Controls.Add(Me.btnBackup)
        Me.Controls.Add(Me.btnRestore)
        Me.Controls.Add(Me.btnF1)
        Me.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMenu01"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "仕入業務メニュー"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnMonita01 As System.Windows.Forms.Button
    Friend WithEvents btnExcel01 As System.Windows.Forms.Button
    Friend WithEvents btnExcel02 As System.Windows.Forms.Button
    Friend WithEvents btnExcel03 As System.Windows.Forms.Button
    Friend WithEvents btnKousin01 As System.Windows.Forms.Button
    Friend WithEvents btnKousin02 As System.Windows.Forms.Button
    Friend WithEvents btnNyukin_h As System.Windows.Forms.Button
    Friend WithEvents btnBackup As System.Windows.Forms.Button
    Friend WithEvents btnRestore As System.Windows.Forms.Button
    Friend WithEvents btnF1 As System.Windows.Forms.Button

End Class
