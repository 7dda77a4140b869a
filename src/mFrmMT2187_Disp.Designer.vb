<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class mFrmMT2187_Disp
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
        Dim DataGridViewCellStyle101 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle102 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle103 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle104 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle105 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle106 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.CntHP = New cntHaedPanel.cntHeadPanel()
        Me.CntFP = New cntFkeyPanel.cntFkeyPanel()
        Me.dgvList = New System.Windows.Forms.DataGridView()
        Me.colPKey = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colPKeyDisp = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colNAME = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colMENKUBN_NM = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colDENPSU = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colKOSU = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colURKEIS = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colMEN_KIN = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.lbl店舗名称 = New System.Windows.Forms.Label()
        Me.lbl店舗コード = New System.Windows.Forms.Label()
        Me.lbl店舗 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.lblSUM_KOSU = New System.Windows.Forms.Label()
        Me.lblSUM_URKEIS = New System.Windows.Forms.Label()
        Me.lblSUM_MEN_KIN = New System.Windows.Forms.Label()
        CType(Me.dgvList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CntHP
        '
        Me.CntHP.Location = New System.Drawing.Point(0, 0)
        Me.CntHP.Name = "CntHP"
        Me.CntHP.Size = New System.Drawing.Size(1014, 101)
        Me.CntHP.TabIndex = 1
        Me.CntHP.TabStop = False
        '
        'CntFP
        '
        Me.CntFP.Location = New System.Drawing.Point(0, 614)
        Me.CntFP.Name = "CntFP"
        Me.CntFP.Size = New System.Drawing.Size(1014, 99)
        Me.CntFP.TabIndex = 2
        Me.CntFP.TabStop = False
        '
        'dgvList
        '
        Me.dgvList.AllowUserToAddRows = False
        Me.dgvList.AllowUserToDeleteRows = False
        Me.dgvList.AllowUserToResizeRows = False
        Me.dgvList.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvList.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colPKey, Me.colPKeyDisp, Me.colNAME, Me.colMENKUBN_NM, Me.colDENPSU, Me.colKOSU, Me.colURKEIS, Me.colMEN_KIN})
        Me.dgvList.Location = New System.Drawing.Point(12, 129)
        Me.dgvList.MultiSelect = False
        Me.dgvList.Name = "dgvList"
        Me.dgvList.ReadOnly = True
        Me.dgvList.RowHeadersVisible = False
        Me.dgvList.RowTemplate.Height = 21
        Me.dgvList.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvList.Size = New System.Drawing.Size(989, 457)
        Me.dgvList.TabIndex = 332
        '
        'colPKey
        '
        Me.colPKey.DataPropertyName = "PKEY"
        DataGridViewCellStyle101.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.colPKey.DefaultCellStyle = DataGridViewCellStyle101
        Me.colPKey.HeaderText = "PKEY"
        Me.colPKey.Name = "colPKey"
        Me.colPKey.ReadOnly = True
        Me.colPKey.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.colPKey.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colPKey.Visible = False
        Me.colPKey.Width = 130
        '
        'colPKeyDisp
        '
        Me.colPKeyDisp.DataPropertyName = "PKEY_DISP"
        DataGridViewCellStyle102.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.colPKeyDisp.DefaultCellStyle = DataGridViewCellStyle102
        Me.colPKeyDisp.HeaderText = "コード"
        Me.colPKeyDisp.Name = "colPKeyDisp"
        Me.colPKeyDisp.ReadOnly = True
        Me.colPKeyDisp.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.colPKeyDisp.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colPKeyDisp.Width = 130
        '
        'colNAME
        '
        Me.colNAME.DataPropertyName = "NAME_DISP"
        Me.colNAME.HeaderText = "名称"
        Me.colNAME.Name = "colNAME"
        Me.colNAME.ReadOnly = True
        Me.colNAME.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.colNAME.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colNAME.Width = 300
        '
        'colMENKUBN_NM
        '
        Me.colMENKUBN_NM.DataPropertyName = "MENKUBN_NM"
        Me.colMENKUBN_NM.HeaderText = "免税区分名"
        Me.colMENKUBN_NM.Name = "colMENKUBN_NM"
        Me.colMENKUBN_NM.ReadOnly = True
        Me.colMENKUBN_NM.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.colMENKUBN_NM.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colMENKUBN_NM.Width = 90
        '
        'colDENPSU
        '
        Me.colDENPSU.DataPropertyName = "DENPSU"
        DataGridViewCellStyle103.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle103.Format = "#,0"
        DataGridViewCellStyle103.NullValue = Nothing
        Me.colDENPSU.DefaultCellStyle = DataGridViewCellStyle103
        Me.colDENPSU.HeaderText = "件数"
        Me.colDENPSU.Name = "colDENPSU"
        Me.colDENPSU.ReadOnly = True
        Me.colDENPSU.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.colDENPSU.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colDENPSU.Width = 94
        '
        'colKOSU
        '
        Me.colKOSU.DataPropertyName = "KOSU"
        DataGridViewCellStyle104.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle104.Format = "#,0"
        Me.colKOSU.DefaultCellStyle = DataGridViewCellStyle104
        Me.colKOSU.HeaderText = "数量"
        Me.colKOSU.Name = "colKOSU"
        Me.colKOSU.ReadOnly = True
        Me.colKOSU.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.colKOSU.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colKOSU.Width = 94
        '
        'colURKEIS
        '
        Me.colURKEIS.DataPropertyName = "URKEIS"
        DataGridViewCellStyle105.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle105.Format = "#,0"
        Me.colURKEIS.DefaultCellStyle = DataGridViewCellStyle105
        Me.colURKEIS.HeaderText = "課税対象額"
        Me.colURKEIS.Name = "colURKEIS"
        Me.colURKEIS.ReadOnly = True
        Me.colURKEIS.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.colURKEIS.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colURKEIS.Width = 130
        '
        'colMEN_KIN
        '
        Me.colMEN_KIN.DataPropertyName = "MEN_KIN"
        DataGridViewCellStyle106.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle106.Format = "#,0"
        Me.colMEN_KIN.DefaultCellStyle = DataGridViewCellStyle106
        Me.colMEN_KIN.HeaderText = "免税額"
        Me.colMEN_KIN.Name = "colMEN_KIN"
        Me.colMEN_KIN.ReadOnly = True
        Me.colMEN_KIN.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.colMEN_KIN.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colMEN_KIN.Width = 130
        '
        'lbl店舗名称
        '
        Me.lbl店舗名称.AutoEllipsis = True
        Me.lbl店舗名称.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lbl店舗名称.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl店舗名称.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl店舗名称.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl店舗名称.Location = New System.Drawing.Point(157, 104)
        Me.lbl店舗名称.Name = "lbl店舗名称"
        Me.lbl店舗名称.Size = New System.Drawing.Size(189, 22)
        Me.lbl店舗名称.TabIndex = 153
        Me.lbl店舗名称.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbl店舗コード
        '
        Me.lbl店舗コード.AutoEllipsis = True
        Me.lbl店舗コード.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lbl店舗コード.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl店舗コード.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl店舗コード.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lbl店舗コード.Location = New System.Drawing.Point(86, 104)
        Me.lbl店舗コード.Name = "lbl店舗コード"
        Me.lbl店舗コード.Size = New System.Drawing.Size(65, 22)
        Me.lbl店舗コード.TabIndex = 153
        Me.lbl店舗コード.Text = "　99999"
        Me.lbl店舗コード.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl店舗
        '
        Me.lbl店舗.BackColor = System.Drawing.Color.Transparent
        Me.lbl店舗.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl店舗.Font = New System.Drawing.Font("ＭＳ ゴシック", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl店舗.Location = New System.Drawing.Point(12, 104)
        Me.lbl店舗.Name = "lbl店舗"
        Me.lbl店舗.Size = New System.Drawing.Size(68, 22)
        Me.lbl店舗.TabIndex = 152
        Me.lbl店舗.Text = "店舗"
        Me.lbl店舗.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(352, 103)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 333
        Me.Button1.Text = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(433, 103)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(75, 23)
        Me.Button2.TabIndex = 333
        Me.Button2.Text = "Button1"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(514, 103)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(75, 23)
        Me.Button3.TabIndex = 333
        Me.Button3.Text = "Button1"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(595, 103)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(75, 23)
        Me.Button4.TabIndex = 333
        Me.Button4.Text = "Button1"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'lblSUM_KOSU
        '
        Me.lblSUM_KOSU.AutoEllipsis = True
        Me.lblSUM_KOSU.BackColor = System.Drawing.Color.Thistle
        Me.lblSUM_KOSU.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSUM_KOSU.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblSUM_KOSU.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSUM_KOSU.Location = New System.Drawing.Point(629, 589)
        Me.lblSUM_KOSU.Margin = New System.Windows.Forms.Padding(0)
        Me.lblSUM_KOSU.Name = "lblSUM_KOSU"
        Me.lblSUM_KOSU.Size = New System.Drawing.Size(94, 22)
        Me.lblSUM_KOSU.TabIndex = 153
        Me.lblSUM_KOSU.Text = "　99999"
        Me.lblSUM_KOSU.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblSUM_URKEIS
        '
        Me.lblSUM_URKEIS.AutoEllipsis = True
        Me.lblSUM_URKEIS.BackColor = System.Drawing.Color.Thistle
        Me.lblSUM_URKEIS.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSUM_URKEIS.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblSUM_URKEIS.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSUM_URKEIS.Location = New System.Drawing.Point(723, 589)
        Me.lblSUM_URKEIS.Margin = New System.Windows.Forms.Padding(0)
        Me.lblSUM_URKEIS.Name = "lblSUM_URKEIS"
        Me.lblSUM_URKEIS.Size = New System.Drawing.Size(130, 22)
        Me.lblSUM_URKEIS.TabIndex = 153
        Me.lblSUM_URKEIS.Text = "　99999"
        Me.lblSUM_URKEIS.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblSUM_MEN_KIN
        '
        Me.lblSUM_MEN_KIN.AutoEllipsis = True
        Me.lblSUM_MEN_KIN.BackColor = System.Drawing.Color.Thistle
        Me.lblSUM_MEN_KIN.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSUM_MEN_KIN.Font = New System.Drawing.Font("MS UI Gothic", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblSUM_MEN_KIN.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblSUM_MEN_KIN.Location = New System.Drawing.Point(853, 589)
        Me.lblSUM_MEN_KIN.Margin = New System.Windows.Forms.Padding(0)
        Me.lblSUM_MEN_KIN.Name = "lblSUM_MEN_KIN"
        Me.lblSUM_MEN_KIN.Size = New System.Drawing.Size(130, 22)
        Me.lblSUM_MEN_KIN.TabIndex = 153
        Me.lblSUM_MEN_KIN.Text = "　99999"
        Me.lblSUM_MEN_KIN.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'mFrmMT2187_Disp
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1013, 713)
        Me.ControlBox = False
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.dgvList)
        Me.Controls.Add(Me.lbl店舗名称)
        Me.Controls.Add(Me.lblSUM_MEN_KIN)
        Me.Controls.Add(Me.lblSUM_URKEIS)
        Me.Controls.Add(Me.lblSUM_KOSU)
        Me.Controls.Add(Me.lbl店舗コード)
        Me.Controls.Add(Me.lbl店舗)
        Me.Controls.Add(Me.CntFP)
        Me.Controls.Add(Me.CntHP)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "mFrmMT2187_Disp"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "SK5015 店日別売上表"
        CType(Me.dgvList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CntHP As cntHaedPanel.cntHeadPanel
    Friend WithEvents CntFP As cntFkeyPanel.cntFkeyPanel
    Friend WithEvents dgvList As System.Windows.Forms.DataGridView
    Public WithEvents lbl店舗名称 As System.Windows.Forms.Label
    Public WithEvents lbl店舗コード As System.Windows.Forms.Label
    Public WithEvents lbl店舗 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents colPKey As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colPKeyDisp As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colNAME As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colMENKUBN_NM As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colDENPSU As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colKOSU As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colURKEIS As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colMEN_KIN As System.Windows.Forms.DataGridViewTextBoxColumn
    Public WithEvents lblSUM_KOSU As System.Windows.Forms.Label
    Public WithEvents lblSUM_URKEIS As System.Windows.Forms.Label
    Public WithEvents lblSUM_MEN_KIN As System.Windows.Forms.Label
End Class
