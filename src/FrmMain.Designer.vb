<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents pnlMain As System.Windows.Forms.Panel
    Friend WithEvents btnRef As System.Windows.Forms.Button
    Friend WithEvents txtParentFolder As System.Windows.Forms.TextBox
    Friend WithEvents lblTItle02 As System.Windows.Forms.Label
    Friend WithEvents lblTitle01 As System.Windows.Forms.Label
    Friend WithEvents txtMaxHierarchy As System.Windows.Forms.TextBox
    Friend WithEvents lstDisp As System.Windows.Forms.ListBox
    Friend WithEvents btnStart As System.Windows.Forms.Button
    Friend WithEvents btnEnd As System.Windows.Forms.Button
    Friend WithEvents btnTextOut As System.Windows.Forms.Button
    Friend WithEvents txtTip As System.Windows.Forms.TextBox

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
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmMain))
        Me.pnlMain = New System.Windows.Forms.Panel()
        Me.txtTip = New System.Windows.Forms.TextBox()
        Me.btnRef = New System.Windows.Forms.Button()
        Me.txtParentFolder = New System.Windows.Forms.TextBox()
        Me.lblTItle02 = New System.Windows.Forms.Label()
        Me.lblTitle01 = New System.Windows.Forms.Label()
        Me.txtMaxHierarchy = New System.Windows.Forms.TextBox()
        Me.lstDisp = New System.Windows.Forms.ListBox()
        Me.btnStart = New System.Windows.Forms.Button()
        Me.btnEnd = New System.Windows.Forms.Button()
        Me.btnTextOut = New System.Windows.Forms.Button()
        Me.pnlMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlMain
        '
        Me.pnlMain.Controls.Add(Me.txtTip)
        Me.pnlMain.Controls.Add(Me.btnRef)
        Me.pnlMain.Controls.Add(Me.txtParentFolder)
        Me.pnlMain.Controls.Add(Me.lblTItle02)
        Me.pnlMain.Controls.Add(Me.lblTitle01)
        Me.pnlMain.Controls.Add(Me.txtMaxHierarchy)
        Me.pnlMain.Controls.Add(Me.lstDisp)
        Me.pnlMain.Location = New System.Drawing.Point(2, 5)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(649, 500)
        Me.pnlMain.TabIndex = 0
        '
        'txtTip
        '
        Me.txtTip.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.txtTip.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtTip.Location = New System.Drawing.Point(111, 24)
        Me.txtTip.Name = "txtTip"
        Me.txtTip.ReadOnly = True
        Me.txtTip.Size = New System.Drawing.Size(364, 19)
        Me.txtTip.TabIndex = 4
        Me.txtTip.Text = "ここにフォルダー名を入れてください。(DRAG&DROP可)"
        Me.txtTip.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.txtTip.Visible = False
        '
        'btnRef
        '
        Me.btnRef.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnRef.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnRef.ForeColor = System.Drawing.Color.White
        Me.btnRef.Location = New System.Drawing.Point(460, -2)
        Me.btnRef.Name = "btnRef"
        Me.btnRef.Size = New System.Drawing.Size(55, 29)
        Me.btnRef.TabIndex = 1
        Me.btnRef.Text = "参照"
        Me.btnRef.UseVisualStyleBackColor = False
        '
        'txtParentFolder
        '
        Me.txtParentFolder.AllowDrop = True
        Me.txtParentFolder.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtParentFolder.Location = New System.Drawing.Point(95, 3)
        Me.txtParentFolder.Name = "txtParentFolder"
        Me.txtParentFolder.Size = New System.Drawing.Size(364, 20)
        Me.txtParentFolder.TabIndex = 0
        Me.txtParentFolder.Text = "C:\"
        '
        'lblTItle02
        '
        Me.lblTItle02.AutoSize = True
        Me.lblTItle02.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTItle02.Location = New System.Drawing.Point(9, 7)
        Me.lblTItle02.Name = "lblTItle02"
        Me.lblTItle02.Size = New System.Drawing.Size(83, 12)
        Me.lblTItle02.TabIndex = 3
        Me.lblTItle02.Text = "親フォルダー"
        '
        'lblTitle01
        '
        Me.lblTitle01.AutoSize = True
        Me.lblTitle01.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTitle01.Location = New System.Drawing.Point(535, 8)
        Me.lblTitle01.Name = "lblTitle01"
        Me.lblTitle01.Size = New System.Drawing.Size(61, 13)
        Me.lblTitle01.TabIndex = 2
        Me.lblTitle01.Text = "階層Max"
        '
        'txtMaxHierarchy
        '
        Me.txtMaxHierarchy.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtMaxHierarchy.Location = New System.Drawing.Point(599, 3)
        Me.txtMaxHierarchy.Name = "txtMaxHierarchy"
        Me.txtMaxHierarchy.Size = New System.Drawing.Size(44, 20)
        Me.txtMaxHierarchy.TabIndex = 2
        Me.txtMaxHierarchy.Text = "3"
        '
        'lstDisp
        '
        Me.lstDisp.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lstDisp.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lstDisp.ForeColor = System.Drawing.Color.White
        Me.lstDisp.FormattingEnabled = True
        Me.lstDisp.HorizontalScrollbar = True
        Me.lstDisp.Location = New System.Drawing.Point(5, 27)
        Me.lstDisp.Name = "lstDisp"
        Me.lstDisp.Size = New System.Drawing.Size(640, 472)
        Me.lstDisp.TabIndex = 0
        '
        'btnStart
        '
        Me.btnStart.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnStart.Font = New System.Drawing.Font("ＭＳ ゴシック", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnStart.ForeColor = System.Drawing.Color.White
        Me.btnStart.Location = New System.Drawing.Point(546, 503)
        Me.btnStart.Name = "btnStart"
        Me.btnStart.Size = New System.Drawing.Size(103, 38)
        Me.btnStart.TabIndex = 3
        Me.btnStart.Text = "開始"
        Me.btnStart.UseVisualStyleBackColor = False
        '
        'btnEnd
        '
        Me.btnEnd.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnEnd.Font = New System.Drawing.Font("ＭＳ ゴシック", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnEnd.ForeColor = System.Drawing.Color.White
        Me.btnEnd.Location = New System.Drawing.Point(6, 503)
        Me.btnEnd.Name = "btnEnd"
        Me.btnEnd.Size = New System.Drawing.Size(103, 38)
        Me.btnEnd.TabIndex = 5
        Me.btnEnd.Text = "終了"
        Me.btnEnd.UseVisualStyleBackColor = False
        '
        'btnTextOut
        '
        Me.btnTextOut.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.btnTextOut.Font = New System.Drawing.Font("ＭＳ ゴシック", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btnTextOut.ForeColor = System.Drawing.Color.White
        Me.btnTextOut.Location = New System.Drawing.Point(356, 503)
        Me.btnTextOut.Name = "btnTextOut"
        Me.btnTextOut.Size = New System.Drawing.Size(175, 38)
        Me.btnTextOut.TabIndex = 4
        Me.btnTextOut.Text = "テキスト保存"
        Me.btnTextOut.UseVisualStyleBackColor = False
        '
        'FrmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Silver
        Me.ClientSize = New System.Drawing.Size(653, 540)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnTextOut)
        Me.Controls.Add(Me.btnEnd)
        Me.Controls.Add(Me.btnStart)
        Me.Controls.Add(Me.pnlMain)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FrmMain"
        Me.Text = "フォルダー構成出力 by Brivino"
        Me.pnlMain.ResumeLayout(False)
        Me.pnlMain.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
