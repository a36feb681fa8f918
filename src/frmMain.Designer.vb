<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.fixMai = New System.Windows.Forms.Label
        Me.txtSu = New System.Windows.Forms.TextBox
        Me.fixMaisu = New System.Windows.Forms.Label
        Me.fixPrinter = New System.Windows.Forms.Label
        Me.cmdEnd = New System.Windows.Forms.Button
        Me.cmdPrint = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.picBitMap = New System.Windows.Forms.PictureBox
        Me.cboPrinter = New System.Windows.Forms.ComboBox
        Me.GroupBox1.SuspendLayout()
        CType(Me.picBitMap, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'fixMai
        '
        Me.fixMai.Font = New System.Drawing.Font("ＭＳ ゴシック", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.fixMai.Location = New System.Drawing.Point(243, 57)
        Me.fixMai.Name = "fixMai"
        Me.fixMai.Size = New System.Drawing.Size(25, 25)
        Me.fixMai.TabIndex = 76
        Me.fixMai.Text = "枚"
        '
        'txtSu
        '
        Me.txtSu.Font = New System.Drawing.Font("ＭＳ ゴシック", 15.75!)
        Me.txtSu.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txtSu.Location = New System.Drawing.Point(142, 54)
        Me.txtSu.MaxLength = 4
        Me.txtSu.Name = "txtSu"
        Me.txtSu.Size = New System.Drawing.Size(81, 28)
        Me.txtSu.TabIndex = 1
        Me.txtSu.Text = "1"
        Me.txtSu.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'fixMaisu
        '
        Me.fixMaisu.Font = New System.Drawing.Font("ＭＳ ゴシック", 15.75!)
        Me.fixMaisu.Location = New System.Drawing.Point(30, 57)
        Me.fixMaisu.Name = "fixMaisu"
        Me.fixMaisu.Size = New System.Drawing.Size(92, 38)
        Me.fixMaisu.TabIndex = 73
        Me.fixMaisu.Text = "枚数"
        '
        'fixPrinter
        '
        Me.fixPrinter.Font = New System.Drawing.Font("ＭＳ ゴシック", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.fixPrinter.Location = New System.Drawing.Point(30, 19)
        Me.fixPrinter.Name = "fixPrinter"
        Me.fixPrinter.Size = New System.Drawing.Size(106, 38)
        Me.fixPrinter.TabIndex = 72
        Me.fixPrinter.Text = "プリンタ"
        '
        'cmdEnd
        '
        Me.cmdEnd.Font = New System.Drawing.Font("ＭＳ ゴシック", 20.25!, System.Drawing.FontStyle.Bold)
        Me.cmdEnd.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.cmdEnd.Location = New System.Drawing.Point(330, 128)
        Me.cmdEnd.Name = "cmdEnd"
        Me.cmdEnd.Size = New System.Drawing.Size(113, 61)
        Me.cmdEnd.TabIndex = 3
        Me.cmdEnd.Text = "終了"
        Me.cmdEnd.UseVisualStyleBackColor = True
        '
        'cmdPrint
        '
        Me.cmdPrint.Font = New System.Drawing.Font("ＭＳ ゴシック", 20.25!, System.Drawing.FontStyle.Bold)
        Me.cmdPrint.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.cmdPrint.Location = New System.Drawing.Point(34, 128)
        Me.cmdPrint.Name = "cmdPrint"
        Me.cmdPrint.Size = New System.Drawing.Size(113, 61)
        Me.cmdPrint.TabIndex = 2
        Me.cmdPrint.Text = "印刷"
        Me.cmdPrint.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.picBitMap)
        Me.GroupBox1.Location = New System.Drawing.Point(190, 128)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(299, 88)
        Me.GroupBox1.TabIndex = 77
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "ﾋﾞｯﾄﾏｯﾌﾟｲﾒｰｼﾞ"
        Me.GroupBox1.Visible = False
        '
        'picBitMap
        '
        Me.picBitMap.Image = CType(resources.GetObject("picBitMap.Image"), System.Drawing.Image)
        Me.picBitMap.InitialImage = CType(resources.GetObject("picBitMap.InitialImage"), System.Drawing.Image)
        Me.picBitMap.Location = New System.Drawing.Point(11, 18)
        Me.picBitMap.Name = "picBitMap"
        Me.picBitMap.Size = New System.Drawing.Size(282, 64)
        Me.picBitMap.TabIndex = 0
        Me.picBitMap.TabStop = False
        '
        'cboPrinter
        '
        Me.cboPrinter.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPrinter.Font = New System.Drawing.Font("ＭＳ ゴシック", 15.75!)
        Me.cboPrinter.FormattingEnabled = True
        Me.cboPrinter.Location = New System.Drawing.Point(142, 19)
        Me.cboPrinter.Name = "cboPrinter"
        Me.cboPrinter.Size = New System.Drawing.Size(299, 29)
        Me.cboPrinter.TabIndex = 0
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(480, 213)
        Me.Controls.Add(Me.fixMai)
        Me.Controls.Add(Me.txtSu)
        Me.Controls.Add(Me.cboPrinter)
        Me.Controls.Add(Me.fixMaisu)
        Me.Controls.Add(Me.fixPrinter)
        Me.Controls.Add(Me.cmdEnd)
        Me.Controls.Add(Me.cmdPrint)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "frmMain"
        Me.Text = "ﾌﾟﾘﾝﾀﾄﾞﾗｲﾊﾞ制御 GDI方式 ｽﾃｰﾀｽ取得無し"
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.picBitMap, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents fixMai As System.Windows.Forms.Label
    Friend WithEvents txtSu As System.Windows.Forms.TextBox
    Friend WithEvents fixMaisu As System.Windows.Forms.Label
    Friend WithEvents fixPrinter As System.Windows.Forms.Label
    Friend WithEvents cmdEnd As System.Windows.Forms.Button
    Friend WithEvents cmdPrint As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents picBitMap As System.Windows.Forms.PictureBox
    Friend WithEvents cboPrinter As System.Windows.Forms.ComboBox

End Class
