<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FormMain))
        Me.txtFile = New System.Windows.Forms.TextBox()
        Me.btnBrowse = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.lvFiles = New System.Windows.Forms.ListView()
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader5 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.btnFileRemove = New System.Windows.Forms.Button()
        Me.btnFileRemoveAll = New System.Windows.Forms.Button()
        Me.ofdC3d = New System.Windows.Forms.OpenFileDialog()
        Me.tcChannels = New System.Windows.Forms.TabControl()
        Me.tpAnalog = New System.Windows.Forms.TabPage()
        Me.lvAnalog = New System.Windows.Forms.ListView()
        Me.lcChannel = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lcLabel = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.lcDesc = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.tpMarkers = New System.Windows.Forms.TabPage()
        Me.lvMarker = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.status_text = New System.Windows.Forms.ToolStripStatusLabel()
        Me.status_analog = New System.Windows.Forms.ToolStripStatusLabel()
        Me.status_video = New System.Windows.Forms.ToolStripStatusLabel()
        Me.status_about = New System.Windows.Forms.ToolStripStatusLabel()
        Me.status_lic = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtAppend = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.chkCompress = New System.Windows.Forms.CheckBox()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.tpSingle = New System.Windows.Forms.TabPage()
        Me.tpBatch = New System.Windows.Forms.TabPage()
        Me.lblDemoWarningBatch = New System.Windows.Forms.Label()
        Me.btnStop = New System.Windows.Forms.Button()
        Me.btnFilesAdd = New System.Windows.Forms.Button()
        Me.btnProcessBatch = New System.Windows.Forms.Button()
        Me.tcChannels.SuspendLayout()
        Me.tpAnalog.SuspendLayout()
        Me.tpMarkers.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.tpSingle.SuspendLayout()
        Me.tpBatch.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtFile
        '
        Me.txtFile.Location = New System.Drawing.Point(88, 20)
        Me.txtFile.MaxLength = 4000
        Me.txtFile.Name = "txtFile"
        Me.txtFile.ReadOnly = True
        Me.txtFile.Size = New System.Drawing.Size(425, 20)
        Me.txtFile.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me.txtFile, "The selected C3D File")
        '
        'btnBrowse
        '
        Me.btnBrowse.Image = My.Resources.Resources.browseP
        Me.btnBrowse.Location = New System.Drawing.Point(519, 18)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(41, 23)
        Me.btnBrowse.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.btnBrowse, "click to browse for a C3D file")
        Me.btnBrowse.UseVisualStyleBackColor = True
        '
        'btnDelete
        '
        Me.btnDelete.Image = My.Resources.Resources.play
        Me.btnDelete.Location = New System.Drawing.Point(6, 13)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(76, 33)
        Me.btnDelete.TabIndex = 5
        Me.ToolTip1.SetToolTip(Me.btnDelete, "click to remove the selected channels and save the file")
        Me.btnDelete.UseVisualStyleBackColor = True
        '
        'lvFiles
        '
        Me.lvFiles.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lvFiles.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader4, Me.ColumnHeader5})
        Me.lvFiles.FullRowSelect = True
        Me.lvFiles.GridLines = True
        Me.lvFiles.Location = New System.Drawing.Point(9, 45)
        Me.lvFiles.Name = "lvFiles"
        Me.lvFiles.Size = New System.Drawing.Size(562, 268)
        Me.lvFiles.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me.lvFiles, "The files that will be processed in batch mode")
        Me.lvFiles.UseCompatibleStateImageBehavior = False
        Me.lvFiles.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "File Path"
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "Status"
        '
        'btnFileRemove
        '
        Me.btnFileRemove.Location = New System.Drawing.Point(56, 6)
        Me.btnFileRemove.Name = "btnFileRemove"
        Me.btnFileRemove.Size = New System.Drawing.Size(105, 23)
        Me.btnFileRemove.TabIndex = 2
        Me.btnFileRemove.Text = "Remove Selected"
        Me.ToolTip1.SetToolTip(Me.btnFileRemove, "Remove selected files in the list below")
        Me.btnFileRemove.UseVisualStyleBackColor = True
        '
        'btnFileRemoveAll
        '
        Me.btnFileRemoveAll.Location = New System.Drawing.Point(167, 6)
        Me.btnFileRemoveAll.Name = "btnFileRemoveAll"
        Me.btnFileRemoveAll.Size = New System.Drawing.Size(105, 23)
        Me.btnFileRemoveAll.TabIndex = 4
        Me.btnFileRemoveAll.Text = "Remove All"
        Me.ToolTip1.SetToolTip(Me.btnFileRemoveAll, "Remove All files in the list below")
        Me.btnFileRemoveAll.UseVisualStyleBackColor = True
        '
        'ofdC3d
        '
        Me.ofdC3d.Filter = "C3D files (*.c3d)|*.c3d| All files|*.*"
        '
        'tcChannels
        '
        Me.tcChannels.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.tcChannels.Controls.Add(Me.tpAnalog)
        Me.tcChannels.Controls.Add(Me.tpMarkers)
        Me.tcChannels.Location = New System.Drawing.Point(6, 70)
        Me.tcChannels.Name = "tcChannels"
        Me.tcChannels.SelectedIndex = 0
        Me.tcChannels.Size = New System.Drawing.Size(565, 243)
        Me.tcChannels.TabIndex = 3
        '
        'tpAnalog
        '
        Me.tpAnalog.Controls.Add(Me.lvAnalog)
        Me.tpAnalog.Location = New System.Drawing.Point(4, 22)
        Me.tpAnalog.Name = "tpAnalog"
        Me.tpAnalog.Padding = New System.Windows.Forms.Padding(3)
        Me.tpAnalog.Size = New System.Drawing.Size(557, 217)
        Me.tpAnalog.TabIndex = 0
        Me.tpAnalog.Text = "Analog Channels"
        Me.tpAnalog.UseVisualStyleBackColor = True
        '
        'lvAnalog
        '
        Me.lvAnalog.CheckBoxes = True
        Me.lvAnalog.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.lcChannel, Me.lcLabel, Me.lcDesc})
        Me.lvAnalog.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvAnalog.FullRowSelect = True
        Me.lvAnalog.GridLines = True
        Me.lvAnalog.Location = New System.Drawing.Point(3, 3)
        Me.lvAnalog.Name = "lvAnalog"
        Me.lvAnalog.Size = New System.Drawing.Size(551, 211)
        Me.lvAnalog.TabIndex = 0
        Me.lvAnalog.UseCompatibleStateImageBehavior = False
        Me.lvAnalog.View = System.Windows.Forms.View.Details
        '
        'lcChannel
        '
        Me.lcChannel.Text = "Channel"
        '
        'lcLabel
        '
        Me.lcLabel.Text = "Label"
        '
        'lcDesc
        '
        Me.lcDesc.Text = "Description"
        '
        'tpMarkers
        '
        Me.tpMarkers.Controls.Add(Me.lvMarker)
        Me.tpMarkers.Location = New System.Drawing.Point(4, 22)
        Me.tpMarkers.Name = "tpMarkers"
        Me.tpMarkers.Padding = New System.Windows.Forms.Padding(3)
        Me.tpMarkers.Size = New System.Drawing.Size(557, 217)
        Me.tpMarkers.TabIndex = 1
        Me.tpMarkers.Text = "Markers"
        Me.tpMarkers.UseVisualStyleBackColor = True
        '
        'lvMarker
        '
        Me.lvMarker.CheckBoxes = True
        Me.lvMarker.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3})
        Me.lvMarker.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvMarker.FullRowSelect = True
        Me.lvMarker.GridLines = True
        Me.lvMarker.Location = New System.Drawing.Point(3, 3)
        Me.lvMarker.Name = "lvMarker"
        Me.lvMarker.Size = New System.Drawing.Size(551, 211)
        Me.lvMarker.TabIndex = 1
        Me.lvMarker.UseCompatibleStateImageBehavior = False
        Me.lvMarker.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Channel"
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Label"
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Description"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.status_text, Me.status_analog, Me.status_video, Me.status_about, Me.status_lic})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 396)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(609, 24)
        Me.StatusStrip1.TabIndex = 4
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'status_text
        '
        Me.status_text.Name = "status_text"
        Me.status_text.Size = New System.Drawing.Size(39, 19)
        Me.status_text.Text = "Ready"
        '
        'status_analog
        '
        Me.status_analog.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Left
        Me.status_analog.Name = "status_analog"
        Me.status_analog.Size = New System.Drawing.Size(49, 19)
        Me.status_analog.Text = "Analog"
        '
        'status_video
        '
        Me.status_video.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Left
        Me.status_video.Name = "status_video"
        Me.status_video.Size = New System.Drawing.Size(48, 19)
        Me.status_video.Text = "Marker"
        '
        'status_about
        '
        Me.status_about.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Left
        Me.status_about.IsLink = True
        Me.status_about.Name = "status_about"
        Me.status_about.Size = New System.Drawing.Size(149, 19)
        Me.status_about.Text = "About C3D Ghost Remove"
        '
        'status_lic
        '
        Me.status_lic.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Left
        Me.status_lic.IsLink = True
        Me.status_lic.Name = "status_lic"
        Me.status_lic.Size = New System.Drawing.Size(125, 19)
        Me.status_lic.Text = "ToolStripStatusLabel1"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 13)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(44, 13)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Append"
        '
        'txtAppend
        '
        Me.txtAppend.Location = New System.Drawing.Point(56, 10)
        Me.txtAppend.MaxLength = 16
        Me.txtAppend.Name = "txtAppend"
        Me.txtAppend.Size = New System.Drawing.Size(100, 20)
        Me.txtAppend.TabIndex = 7
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(162, 13)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(137, 13)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "to the filename while saving"
        '
        'chkCompress
        '
        Me.chkCompress.AutoSize = True
        Me.chkCompress.Location = New System.Drawing.Point(305, 12)
        Me.chkCompress.Name = "chkCompress"
        Me.chkCompress.Size = New System.Drawing.Size(158, 17)
        Me.chkCompress.TabIndex = 9
        Me.chkCompress.Text = "Compress Parameter Blocks"
        Me.chkCompress.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.tpSingle)
        Me.TabControl1.Controls.Add(Me.tpBatch)
        Me.TabControl1.Location = New System.Drawing.Point(9, 36)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(585, 345)
        Me.TabControl1.TabIndex = 10
        '
        'tpSingle
        '
        Me.tpSingle.Controls.Add(Me.txtFile)
        Me.tpSingle.Controls.Add(Me.btnBrowse)
        Me.tpSingle.Controls.Add(Me.btnDelete)
        Me.tpSingle.Controls.Add(Me.tcChannels)
        Me.tpSingle.Location = New System.Drawing.Point(4, 22)
        Me.tpSingle.Name = "tpSingle"
        Me.tpSingle.Padding = New System.Windows.Forms.Padding(3)
        Me.tpSingle.Size = New System.Drawing.Size(577, 319)
        Me.tpSingle.TabIndex = 0
        Me.tpSingle.Text = "Single File Mode"
        Me.tpSingle.UseVisualStyleBackColor = True
        '
        'tpBatch
        '
        Me.tpBatch.Controls.Add(Me.btnStop)
        Me.tpBatch.Controls.Add(Me.btnFilesAdd)
        Me.tpBatch.Controls.Add(Me.btnFileRemoveAll)
        Me.tpBatch.Controls.Add(Me.btnProcessBatch)
        Me.tpBatch.Controls.Add(Me.btnFileRemove)
        Me.tpBatch.Controls.Add(Me.lvFiles)
        Me.tpBatch.Controls.Add(Me.lblDemoWarningBatch)
        Me.tpBatch.Location = New System.Drawing.Point(4, 22)
        Me.tpBatch.Name = "tpBatch"
        Me.tpBatch.Padding = New System.Windows.Forms.Padding(3)
        Me.tpBatch.Size = New System.Drawing.Size(577, 319)
        Me.tpBatch.TabIndex = 1
        Me.tpBatch.Text = "Batch Mode"
        Me.tpBatch.UseVisualStyleBackColor = True
        '
        'lblDemoWarningBatch
        '
        Me.lblDemoWarningBatch.AutoSize = True
        Me.lblDemoWarningBatch.Location = New System.Drawing.Point(6, 29)
        Me.lblDemoWarningBatch.Name = "lblDemoWarningBatch"
        Me.lblDemoWarningBatch.Size = New System.Drawing.Size(234, 13)
        Me.lblDemoWarningBatch.TabIndex = 0
        Me.lblDemoWarningBatch.Text = "The Batch mode works only in Registered Mode"
        '
        'btnStop
        '
        Me.btnStop.Image = My.Resources.Resources.stop1
        Me.btnStop.Location = New System.Drawing.Point(455, 6)
        Me.btnStop.Name = "btnStop"
        Me.btnStop.Size = New System.Drawing.Size(54, 33)
        Me.btnStop.TabIndex = 6
        Me.ToolTip1.SetToolTip(Me.btnStop, "Stop Processing files")
        Me.btnStop.UseVisualStyleBackColor = True
        Me.btnStop.Visible = False
        '
        'btnFilesAdd
        '
        Me.btnFilesAdd.Image = My.Resources.Resources.browseP
        Me.btnFilesAdd.Location = New System.Drawing.Point(9, 6)
        Me.btnFilesAdd.Name = "btnFilesAdd"
        Me.btnFilesAdd.Size = New System.Drawing.Size(42, 23)
        Me.btnFilesAdd.TabIndex = 5
        Me.ToolTip1.SetToolTip(Me.btnFilesAdd, "Add one or more files to the list")
        Me.btnFilesAdd.UseVisualStyleBackColor = True
        '
        'btnProcessBatch
        '
        Me.btnProcessBatch.Image = My.Resources.Resources.play
        Me.btnProcessBatch.Location = New System.Drawing.Point(517, 6)
        Me.btnProcessBatch.Name = "btnProcessBatch"
        Me.btnProcessBatch.Size = New System.Drawing.Size(54, 33)
        Me.btnProcessBatch.TabIndex = 3
        Me.ToolTip1.SetToolTip(Me.btnProcessBatch, "Process All the files in the list below")
        Me.btnProcessBatch.UseVisualStyleBackColor = True
        '
        'FormMain
        '
        Me.AllowDrop = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(609, 420)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.chkCompress)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txtAppend)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(300, 300)
        Me.Name = "FormMain"
        Me.Text = "C3D Ghost Remove"
        Me.tcChannels.ResumeLayout(False)
        Me.tpAnalog.ResumeLayout(False)
        Me.tpMarkers.ResumeLayout(False)
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.tpSingle.ResumeLayout(False)
        Me.tpSingle.PerformLayout()
        Me.tpBatch.ResumeLayout(False)
        Me.tpBatch.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents txtFile As System.Windows.Forms.TextBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents ofdC3d As System.Windows.Forms.OpenFileDialog
    Friend WithEvents tcChannels As System.Windows.Forms.TabControl
    Friend WithEvents tpAnalog As System.Windows.Forms.TabPage
    Friend WithEvents lvAnalog As System.Windows.Forms.ListView
    Friend WithEvents lcChannel As System.Windows.Forms.ColumnHeader
    Friend WithEvents lcLabel As System.Windows.Forms.ColumnHeader
    Friend WithEvents lcDesc As System.Windows.Forms.ColumnHeader
    Friend WithEvents tpMarkers As System.Windows.Forms.TabPage
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents lvMarker As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents status_text As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents status_analog As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents status_video As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtAppend As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents chkCompress As System.Windows.Forms.CheckBox
    Friend WithEvents status_about As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents status_lic As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tpSingle As System.Windows.Forms.TabPage
    Friend WithEvents tpBatch As System.Windows.Forms.TabPage
    Friend WithEvents lblDemoWarningBatch As System.Windows.Forms.Label
    Friend WithEvents lvFiles As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents btnFileRemove As System.Windows.Forms.Button
    Friend WithEvents btnProcessBatch As System.Windows.Forms.Button
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents btnFileRemoveAll As System.Windows.Forms.Button
    Friend WithEvents btnFilesAdd As System.Windows.Forms.Button
    Friend WithEvents btnStop As System.Windows.Forms.Button

End Class
