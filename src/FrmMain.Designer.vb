<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmMain
    Inherits System.Windows.Forms.Form

    'Form reemplaza a Dispose para limpiar la lista de componentes.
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

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.LblSrcRecCount = New System.Windows.Forms.Label
        Me.TxbPosSourceInfo = New System.Windows.Forms.TextBox
        Me.ChkListSource = New System.Windows.Forms.CheckedListBox
        Me.TxbPosSource = New System.Windows.Forms.TextBox
        Me.DGVSourcePlus = New System.Windows.Forms.DataGridView
        Me.BtnLoad = New System.Windows.Forms.Button
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.LblDesRecCount = New System.Windows.Forms.Label
        Me.TxbPosDestInfo = New System.Windows.Forms.TextBox
        Me.ChkListDest = New System.Windows.Forms.CheckedListBox
        Me.TxbPosDest = New System.Windows.Forms.TextBox
        Me.DGVDestPlus = New System.Windows.Forms.DataGridView
        Me.BtnMerge = New System.Windows.Forms.Button
        Me.BtnPOSR = New System.Windows.Forms.Button
        Me.BgwMove = New System.ComponentModel.BackgroundWorker
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.LblMsg = New System.Windows.Forms.Label
        Me.ErrorProvSource = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.ErrorProvDest = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.GroupBox1.SuspendLayout()
        CType(Me.DGVSourcePlus, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        CType(Me.DGVDestPlus, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ErrorProvSource, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ErrorProvDest, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.LblSrcRecCount)
        Me.GroupBox1.Controls.Add(Me.TxbPosSourceInfo)
        Me.GroupBox1.Controls.Add(Me.ChkListSource)
        Me.GroupBox1.Controls.Add(Me.TxbPosSource)
        Me.GroupBox1.Controls.Add(Me.DGVSourcePlus)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(361, 523)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Fuente"
        '
        'LblSrcRecCount
        '
        Me.LblSrcRecCount.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblSrcRecCount.Location = New System.Drawing.Point(296, 50)
        Me.LblSrcRecCount.Name = "LblSrcRecCount"
        Me.LblSrcRecCount.Size = New System.Drawing.Size(60, 20)
        Me.LblSrcRecCount.TabIndex = 5
        Me.LblSrcRecCount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxbPosSourceInfo
        '
        Me.TxbPosSourceInfo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxbPosSourceInfo.Location = New System.Drawing.Point(7, 52)
        Me.TxbPosSourceInfo.Name = "TxbPosSourceInfo"
        Me.TxbPosSourceInfo.ReadOnly = True
        Me.TxbPosSourceInfo.Size = New System.Drawing.Size(152, 20)
        Me.TxbPosSourceInfo.TabIndex = 4
        '
        'ChkListSource
        '
        Me.ChkListSource.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ChkListSource.CheckOnClick = True
        Me.ChkListSource.FormattingEnabled = True
        Me.ChkListSource.Location = New System.Drawing.Point(7, 78)
        Me.ChkListSource.Name = "ChkListSource"
        Me.ChkListSource.Size = New System.Drawing.Size(349, 107)
        Me.ChkListSource.Sorted = True
        Me.ChkListSource.TabIndex = 3
        '
        'TxbPosSource
        '
        Me.TxbPosSource.Location = New System.Drawing.Point(6, 19)
        Me.TxbPosSource.Name = "TxbPosSource"
        Me.TxbPosSource.Size = New System.Drawing.Size(253, 20)
        Me.TxbPosSource.TabIndex = 1
        '
        'DGVSourcePlus
        '
        Me.DGVSourcePlus.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGVSourcePlus.Location = New System.Drawing.Point(6, 191)
        Me.DGVSourcePlus.Name = "DGVSourcePlus"
        Me.DGVSourcePlus.Size = New System.Drawing.Size(349, 326)
        Me.DGVSourcePlus.TabIndex = 0
        '
        'BtnLoad
        '
        Me.BtnLoad.Location = New System.Drawing.Point(379, 31)
        Me.BtnLoad.Name = "BtnLoad"
        Me.BtnLoad.Size = New System.Drawing.Size(75, 54)
        Me.BtnLoad.TabIndex = 3
        Me.BtnLoad.Text = "&Cargar"
        Me.BtnLoad.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.LblDesRecCount)
        Me.GroupBox2.Controls.Add(Me.TxbPosDestInfo)
        Me.GroupBox2.Controls.Add(Me.ChkListDest)
        Me.GroupBox2.Controls.Add(Me.TxbPosDest)
        Me.GroupBox2.Controls.Add(Me.DGVDestPlus)
        Me.GroupBox2.Location = New System.Drawing.Point(460, 12)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(361, 523)
        Me.GroupBox2.TabIndex = 4
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Destino"
        '
        'LblDesRecCount
        '
        Me.LblDesRecCount.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblDesRecCount.Location = New System.Drawing.Point(295, 53)
        Me.LblDesRecCount.Name = "LblDesRecCount"
        Me.LblDesRecCount.Size = New System.Drawing.Size(60, 20)
        Me.LblDesRecCount.TabIndex = 6
        Me.LblDesRecCount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxbPosDestInfo
        '
        Me.TxbPosDestInfo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxbPosDestInfo.Location = New System.Drawing.Point(6, 52)
        Me.TxbPosDestInfo.Name = "TxbPosDestInfo"
        Me.TxbPosDestInfo.ReadOnly = True
        Me.TxbPosDestInfo.Size = New System.Drawing.Size(152, 20)
        Me.TxbPosDestInfo.TabIndex = 5
        '
        'ChkListDest
        '
        Me.ChkListDest.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ChkListDest.CheckOnClick = True
        Me.ChkListDest.FormattingEnabled = True
        Me.ChkListDest.Location = New System.Drawing.Point(6, 78)
        Me.ChkListDest.Name = "ChkListDest"
        Me.ChkListDest.Size = New System.Drawing.Size(349, 107)
        Me.ChkListDest.Sorted = True
        Me.ChkListDest.TabIndex = 3
        '
        'TxbPosDest
        '
        Me.TxbPosDest.Location = New System.Drawing.Point(6, 19)
        Me.TxbPosDest.Name = "TxbPosDest"
        Me.TxbPosDest.Size = New System.Drawing.Size(253, 20)
        Me.TxbPosDest.TabIndex = 1
        '
        'DGVDestPlus
        '
        Me.DGVDestPlus.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGVDestPlus.Location = New System.Drawing.Point(6, 191)
        Me.DGVDestPlus.Name = "DGVDestPlus"
        Me.DGVDestPlus.Size = New System.Drawing.Size(349, 324)
        Me.DGVDestPlus.TabIndex = 0
        '
        'BtnMerge
        '
        Me.BtnMerge.Location = New System.Drawing.Point(379, 106)
        Me.BtnMerge.Name = "BtnMerge"
        Me.BtnMerge.Size = New System.Drawing.Size(75, 68)
        Me.BtnMerge.TabIndex = 5
        Me.BtnMerge.Text = "&Unir" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "--->"
        Me.BtnMerge.UseVisualStyleBackColor = True
        '
        'BtnPOSR
        '
        Me.BtnPOSR.Location = New System.Drawing.Point(379, 513)
        Me.BtnPOSR.Name = "BtnPOSR"
        Me.BtnPOSR.Size = New System.Drawing.Size(75, 14)
        Me.BtnPOSR.TabIndex = 6
        Me.BtnPOSR.UseVisualStyleBackColor = True
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(12, 542)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(809, 13)
        Me.ProgressBar1.TabIndex = 7
        '
        'LblMsg
        '
        Me.LblMsg.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblMsg.Location = New System.Drawing.Point(12, 559)
        Me.LblMsg.Name = "LblMsg"
        Me.LblMsg.Size = New System.Drawing.Size(809, 13)
        Me.LblMsg.TabIndex = 8
        '
        'ErrorProvSource
        '
        Me.ErrorProvSource.ContainerControl = Me
        '
        'ErrorProvDest
        '
        Me.ErrorProvDest.ContainerControl = Me
        '
        'FrmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(834, 575)
        Me.Controls.Add(Me.LblMsg)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.BtnPOSR)
        Me.Controls.Add(Me.BtnMerge)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.BtnLoad)
        Me.Controls.Add(Me.GroupBox1)
        Me.Font = New System.Drawing.Font("Consolas", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Copy Plus v2"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.DGVSourcePlus, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.DGVDestPlus, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ErrorProvSource, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ErrorProvDest, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents TxbPosSource As System.Windows.Forms.TextBox
    Friend WithEvents DGVSourcePlus As System.Windows.Forms.DataGridView
    Friend WithEvents BtnLoad As System.Windows.Forms.Button
    Friend WithEvents ChkListSource As System.Windows.Forms.CheckedListBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents ChkListDest As System.Windows.Forms.CheckedListBox
    Friend WithEvents TxbPosDest As System.Windows.Forms.TextBox
    Friend WithEvents DGVDestPlus As System.Windows.Forms.DataGridView
    Friend WithEvents BtnMerge As System.Windows.Forms.Button
    Friend WithEvents TxbPosSourceInfo As System.Windows.Forms.TextBox
    Friend WithEvents TxbPosDestInfo As System.Windows.Forms.TextBox
    Friend WithEvents BtnPOSR As System.Windows.Forms.Button
    Friend WithEvents BgwMove As System.ComponentModel.BackgroundWorker
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents LblMsg As System.Windows.Forms.Label
    Friend WithEvents LblSrcRecCount As System.Windows.Forms.Label
    Friend WithEvents LblDesRecCount As System.Windows.Forms.Label
    Friend WithEvents ErrorProvSource As System.Windows.Forms.ErrorProvider
    Friend WithEvents ErrorProvDest As System.Windows.Forms.ErrorProvider

End Class
