Imports PracCest

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CDlgUpozorTerminy
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso Not components Is Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CDlgUpozorTerminy))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.icnNotify = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.imlIkony = New System.Windows.Forms.ImageList(Me.components)
        Me.imlAuta = New System.Windows.Forms.ImageList(Me.components)
        Me.datasetAuto = New System.Data.DataSet
        Me.tblUpozor = New System.Data.DataTable
        Me.clmUpozorneniId = New System.Data.DataColumn
        Me.clmObjectName = New System.Data.DataColumn
        Me.clmObjectIkona = New System.Data.DataColumn
        Me.clmPopis = New System.Data.DataColumn
        Me.clmIkona = New System.Data.DataColumn
        Me.clmTermin = New System.Data.DataColumn
        Me.clmObjectId = New System.Data.DataColumn
        Me.cmdSmazat = New System.Windows.Forms.Button
        Me.grdAuto = New System.Windows.Forms.DataGridView
        Me.ObjectIkona = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.ObjectName = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Ikona = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Popis = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Termin = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.CloseButton = New System.Windows.Forms.Button
        Me.lblPopis = New System.Windows.Forms.Label
        Me.cmdKontrola = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblKontrola = New System.Windows.Forms.Label
        Me.cmdTisk = New System.Windows.Forms.Button
        CType(Me.datasetAuto, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.tblUpozor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdAuto, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'icnNotify
        '
        Me.icnNotify.Icon = CType(resources.GetObject("icnNotify.Icon"), System.Drawing.Icon)
        Me.icnNotify.Text = "AUTOPLAN"
        '
        'imlIkony
        '
        Try
            If Not AlternativniNacteniImageListu(Me.imlIkony, "imlIkony@CDlgUpozorTerminy.Designer.vb") Then
                Me.imlIkony.ImageStream = CType(resources.GetObject("imlIkony.ImageStream"), System.Windows.Forms.ImageListStreamer)
                Me.imlIkony.TransparentColor = System.Drawing.Color.Magenta
                Me.imlIkony.Images.SetKeyName(0, "pozor01.bmp")
                Me.imlIkony.Images.SetKeyName(1, "pozor02.bmp")
                Me.imlIkony.Images.SetKeyName(2, "pozor03.bmp")
                Me.imlIkony.Images.SetKeyName(3, "pozor04.bmp")
                Me.imlIkony.Images.SetKeyName(4, "pozor05.bmp")
                Me.imlIkony.Images.SetKeyName(5, "pozor06.bmp")
                Me.imlIkony.Images.SetKeyName(6, "pozor07.bmp")
                Me.imlIkony.Images.SetKeyName(7, "pozor08.bmp")
                Me.imlIkony.Images.SetKeyName(8, "pozor09.bmp")
                Me.imlIkony.Images.SetKeyName(9, "pozor10.bmp")
                Me.imlIkony.Images.SetKeyName(10, "pozor11.bmp")
                Me.imlIkony.Images.SetKeyName(11, "pozor12.bmp")
                Me.imlIkony.Images.SetKeyName(12, "pozor13.bmp")
                Me.imlIkony.Images.SetKeyName(13, "pozor14.bmp")
                Me.imlIkony.Images.SetKeyName(14, "pozor15.bmp")
                Me.imlIkony.Images.SetKeyName(15, "servis.bmp")
                ImageListNacten(Me.imlIkony, "imlIkony@CDlgUpozorTerminy.Designer.vb")
            End If
        Catch
            ChybaNacteniImageListu(Me.imlIkony, Nothing)
        End Try
        '
        'imlAuta
        '
        Me.imlAuta.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.imlAuta.ImageSize = New System.Drawing.Size(18, 16)
        Me.imlAuta.TransparentColor = System.Drawing.Color.Magenta
        '
        'datasetAuto
        '
        Me.datasetAuto.DataSetName = "NewDataSet"
        Me.datasetAuto.Tables.AddRange(New System.Data.DataTable() {Me.tblUpozor})
        '
        'tblUpozor
        '
        Me.tblUpozor.Columns.AddRange(New System.Data.DataColumn() {Me.clmUpozorneniId, Me.clmObjectName, Me.clmObjectIkona, Me.clmPopis, Me.clmIkona, Me.clmTermin, Me.clmObjectId})
        Me.tblUpozor.TableName = "Upozorneni"
        '
        'clmUpozorneniId
        '
        Me.clmUpozorneniId.ColumnName = "UpozorneniId"
        Me.clmUpozorneniId.DataType = GetType(Integer)
        '
        'clmObjectName
        '
        Me.clmObjectName.ColumnName = "ObjectName"
        '
        'clmObjectIkona
        '
        Me.clmObjectIkona.ColumnName = "ObjectIkona"
        Me.clmObjectIkona.DataType = GetType(Integer)
        '
        'clmPopis
        '
        Me.clmPopis.ColumnName = "Popis"
        '
        'clmIkona
        '
        Me.clmIkona.ColumnName = "Ikona"
        Me.clmIkona.DataType = GetType(Integer)
        '
        'clmTermin
        '
        Me.clmTermin.ColumnName = "Termin"
        '
        'clmObjectId
        '
        Me.clmObjectId.ColumnName = "ObjectId"
        Me.clmObjectId.DataType = GetType(Integer)
        '
        'cmdSmazat
        '
        Me.cmdSmazat.Enabled = False
        Me.cmdSmazat.Location = New System.Drawing.Point(594, 7)
        Me.cmdSmazat.Name = "cmdSmazat"
        Me.cmdSmazat.Size = New System.Drawing.Size(175, 25)
        Me.cmdSmazat.TabIndex = 39
        Me.cmdSmazat.Text = "Odebrat vybrané upozornění"
        Me.cmdSmazat.UseVisualStyleBackColor = True
        '
        'grdAuto
        '
        Me.grdAuto.AllowUserToAddRows = False
        Me.grdAuto.AllowUserToDeleteRows = False
        Me.grdAuto.AllowUserToResizeRows = False
        Me.grdAuto.BackgroundColor = System.Drawing.SystemColors.InactiveCaptionText
        Me.grdAuto.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdAuto.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.grdAuto.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.grdAuto.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ObjectIkona, Me.ObjectName, Me.Ikona, Me.Popis, Me.Termin})
        Me.grdAuto.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.grdAuto.Location = New System.Drawing.Point(7, 38)
        Me.grdAuto.MultiSelect = False
        Me.grdAuto.Name = "grdAuto"
        Me.grdAuto.ReadOnly = True
        Me.grdAuto.RowHeadersVisible = False
        Me.grdAuto.RowHeadersWidth = 40
        Me.grdAuto.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.grdAuto.RowTemplate.Height = 20
        Me.grdAuto.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.grdAuto.ShowCellErrors = False
        Me.grdAuto.ShowCellToolTips = False
        Me.grdAuto.ShowEditingIcon = False
        Me.grdAuto.ShowRowErrors = False
        Me.grdAuto.Size = New System.Drawing.Size(762, 334)
        Me.grdAuto.TabIndex = 38
        '
        'ObjectIkona
        '
        Me.ObjectIkona.DataPropertyName = "ObjectIkona"
        Me.ObjectIkona.HeaderText = ""
        Me.ObjectIkona.Name = "ObjectIkona"
        Me.ObjectIkona.ReadOnly = True
        Me.ObjectIkona.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.ObjectIkona.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.ObjectIkona.Width = 20
        '
        'ObjectName
        '
        Me.ObjectName.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.ObjectName.DataPropertyName = "ObjectName"
        Me.ObjectName.HeaderText = "Vozidlo"
        Me.ObjectName.MinimumWidth = 180
        Me.ObjectName.Name = "ObjectName"
        Me.ObjectName.ReadOnly = True
        Me.ObjectName.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.ObjectName.Width = 180
        '
        'Ikona
        '
        Me.Ikona.DataPropertyName = "Ikona"
        Me.Ikona.HeaderText = ""
        Me.Ikona.Name = "Ikona"
        Me.Ikona.ReadOnly = True
        Me.Ikona.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Ikona.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Ikona.Width = 20
        '
        'Popis
        '
        Me.Popis.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.Popis.DataPropertyName = "Popis"
        Me.Popis.HeaderText = "Upozornění"
        Me.Popis.MinimumWidth = 180
        Me.Popis.Name = "Popis"
        Me.Popis.ReadOnly = True
        Me.Popis.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Popis.Width = 180
        '
        'Termin
        '
        Me.Termin.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.Termin.DataPropertyName = "Termin"
        Me.Termin.HeaderText = "Termín"
        Me.Termin.MinimumWidth = 180
        Me.Termin.Name = "Termin"
        Me.Termin.ReadOnly = True
        Me.Termin.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.Termin.Width = 180
        '
        'CloseButton
        '
        Me.CloseButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CloseButton.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.CloseButton.Location = New System.Drawing.Point(694, 378)
        Me.CloseButton.Name = "CloseButton"
        Me.CloseButton.Size = New System.Drawing.Size(75, 25)
        Me.CloseButton.TabIndex = 40
        Me.CloseButton.Text = "Zavřít"
        '
        'lblPopis
        '
        Me.lblPopis.Location = New System.Drawing.Point(12, 7)
        Me.lblPopis.Name = "lblPopis"
        Me.lblPopis.Size = New System.Drawing.Size(484, 28)
        Me.lblPopis.TabIndex = 41
        Me.lblPopis.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblPopis.UseMnemonic = False
        '
        'cmdKontrola
        '
        Me.cmdKontrola.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdKontrola.Location = New System.Drawing.Point(7, 378)
        Me.cmdKontrola.Name = "cmdKontrola"
        Me.cmdKontrola.Size = New System.Drawing.Size(133, 25)
        Me.cmdKontrola.TabIndex = 42
        Me.cmdKontrola.Text = "Provést kontrolu nyní"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(146, 378)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(157, 13)
        Me.Label1.TabIndex = 43
        Me.Label1.Text = "Kontrola probíhá jednou denně."
        '
        'lblKontrola
        '
        Me.lblKontrola.AutoSize = True
        Me.lblKontrola.Location = New System.Drawing.Point(146, 391)
        Me.lblKontrola.Name = "lblKontrola"
        Me.lblKontrola.Size = New System.Drawing.Size(172, 13)
        Me.lblKontrola.TabIndex = 44
        Me.lblKontrola.Text = "Poslední kontrola byla provedena: "
        '
        'cmdTisk
        '
        Me.cmdTisk.Location = New System.Drawing.Point(502, 7)
        Me.cmdTisk.Name = "cmdTisk"
        Me.cmdTisk.Size = New System.Drawing.Size(86, 25)
        Me.cmdTisk.TabIndex = 45
        Me.cmdTisk.Text = "Tisk..."
        Me.cmdTisk.UseVisualStyleBackColor = True
        '
        'CDlgUpozorTerminy
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.CloseButton
        Me.ClientSize = New System.Drawing.Size(774, 408)
        Me.Controls.Add(Me.cmdTisk)
        Me.Controls.Add(Me.lblKontrola)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cmdKontrola)
        Me.Controls.Add(Me.lblPopis)
        Me.Controls.Add(Me.CloseButton)
        Me.Controls.Add(Me.cmdSmazat)
        Me.Controls.Add(Me.grdAuto)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "CDlgUpozorTerminy"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "AUTOPLAN Kniha jízd"
        CType(Me.datasetAuto, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.tblUpozor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdAuto, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents icnNotify As System.Windows.Forms.NotifyIcon
    Friend WithEvents imlIkony As System.Windows.Forms.ImageList
    Friend WithEvents imlAuta As System.Windows.Forms.ImageList
    Friend WithEvents datasetAuto As System.Data.DataSet
    Friend WithEvents tblUpozor As System.Data.DataTable
    Friend WithEvents cmdSmazat As System.Windows.Forms.Button
    Friend WithEvents grdAuto As System.Windows.Forms.DataGridView
    Friend WithEvents CloseButton As System.Windows.Forms.Button
    Friend WithEvents lblPopis As System.Windows.Forms.Label
    Friend WithEvents clmUpozorneniId As System.Data.DataColumn
    Friend WithEvents clmObjectName As System.Data.DataColumn
    Friend WithEvents clmObjectIkona As System.Data.DataColumn
    Friend WithEvents clmPopis As System.Data.DataColumn
    Friend WithEvents clmIkona As System.Data.DataColumn
    Friend WithEvents clmTermin As System.Data.DataColumn
    Friend WithEvents cmdKontrola As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblKontrola As System.Windows.Forms.Label
    Friend WithEvents clmObjectId As System.Data.DataColumn
    Friend WithEvents cmdTisk As System.Windows.Forms.Button
    Friend WithEvents ObjectIkona As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ObjectName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Ikona As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Popis As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Termin As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
