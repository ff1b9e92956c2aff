Partial Public Class frmMain
	Inherits System.Windows.Forms.Form

	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
	Friend WithEvents ToolBar1 As System.Windows.Forms.ToolBar
	Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents btnOpenFile As System.Windows.Forms.ToolBarButton
	Friend WithEvents btnGetAttributes As System.Windows.Forms.ToolBarButton
	Friend WithEvents lblFileName As System.Windows.Forms.Label
	Friend WithEvents txtWSGenerated As System.Windows.Forms.TextBox
	Friend WithEvents Label3 As System.Windows.Forms.Label
	Friend WithEvents flsRepositoryWatcher As System.IO.FileSystemWatcher
	Friend WithEvents StatusBar1 As System.Windows.Forms.StatusBar
	Friend WithEvents txtOutputPath As System.Windows.Forms.TextBox
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmMain))
		Me.txtWSGenerated = New System.Windows.Forms.TextBox()
		Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
		Me.ToolBar1 = New System.Windows.Forms.ToolBar()
		Me.btnOpenFile = New System.Windows.Forms.ToolBarButton()
		Me.btnGetAttributes = New System.Windows.Forms.ToolBarButton()
		Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
		Me.Label2 = New System.Windows.Forms.Label()
		Me.lblFileName = New System.Windows.Forms.Label()
		Me.txtOutputPath = New System.Windows.Forms.TextBox()
		Me.Label3 = New System.Windows.Forms.Label()
		Me.flsRepositoryWatcher = New System.IO.FileSystemWatcher()
		Me.StatusBar1 = New System.Windows.Forms.StatusBar()
		CType(Me.flsRepositoryWatcher, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'txtWSGenerated
		'
		Me.txtWSGenerated.Location = New System.Drawing.Point(24, 136)
		Me.txtWSGenerated.Multiline = True
		Me.txtWSGenerated.Name = "txtWSGenerated"
		Me.txtWSGenerated.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
		Me.txtWSGenerated.Size = New System.Drawing.Size(576, 336)
		Me.txtWSGenerated.TabIndex = 2
		Me.txtWSGenerated.Text = ""
		'
		'OpenFileDialog1
		'
		'
		'ToolBar1
		'
		Me.ToolBar1.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.btnOpenFile, Me.btnGetAttributes})
		Me.ToolBar1.DropDownArrows = True
		Me.ToolBar1.ImageList = Me.ImageList1
		Me.ToolBar1.Name = "ToolBar1"
		Me.ToolBar1.ShowToolTips = True
		Me.ToolBar1.Size = New System.Drawing.Size(792, 25)
		Me.ToolBar1.TabIndex = 3
		'
		'btnOpenFile
		'
		Me.btnOpenFile.ImageIndex = 0
		'
		'btnGetAttributes
		'
		Me.btnGetAttributes.ImageIndex = 1
		'
		'ImageList1
		'
		Me.ImageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
		Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
		Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
		Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
		'
		'Label2
		'
		Me.Label2.AutoSize = True
		Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label2.Location = New System.Drawing.Point(24, 112)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(139, 13)
		Me.Label2.TabIndex = 5
		Me.Label2.Text = "Web Services Gemerated"
		'
		'lblFileName
		'
		Me.lblFileName.Location = New System.Drawing.Point(184, 32)
		Me.lblFileName.Name = "lblFileName"
		Me.lblFileName.Size = New System.Drawing.Size(600, 40)
		Me.lblFileName.TabIndex = 7
		'
		'txtOutputPath
		'
		Me.txtOutputPath.Location = New System.Drawing.Point(176, 72)
		Me.txtOutputPath.Name = "txtOutputPath"
		Me.txtOutputPath.Size = New System.Drawing.Size(584, 20)
		Me.txtOutputPath.TabIndex = 9
		Me.txtOutputPath.Text = "c:\Components"
		'
		'Label3
		'
		Me.Label3.Location = New System.Drawing.Point(72, 72)
		Me.Label3.Name = "Label3"
		Me.Label3.TabIndex = 10
		Me.Label3.Text = "Repository Path"
		'
		'flsRepositoryWatcher
		'
		Me.flsRepositoryWatcher.EnableRaisingEvents = True
		Me.flsRepositoryWatcher.NotifyFilter = System.IO.NotifyFilters.LastWrite
		Me.flsRepositoryWatcher.SynchronizingObject = Me
		'
		'StatusBar1
		'
		Me.StatusBar1.Location = New System.Drawing.Point(0, 576)
		Me.StatusBar1.Name = "StatusBar1"
		Me.StatusBar1.Size = New System.Drawing.Size(792, 22)
		Me.StatusBar1.TabIndex = 11
		Me.StatusBar1.Text = "StatusBar1"
		'
		'frmMain
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.ClientSize = New System.Drawing.Size(792, 598)
		Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.StatusBar1, Me.Label3, Me.txtOutputPath, Me.lblFileName, Me.Label2, Me.ToolBar1, Me.txtWSGenerated})
		Me.Name = "frmMain"
		Me.Text = "Web Service Generator for Components"
		CType(Me.flsRepositoryWatcher, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub

End Class
