<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class formProductDownloader
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(formProductDownloader))
        Me.tboxInstructions = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.tboxCustomerID = New System.Windows.Forms.TextBox()
        Me.tboxInstallCode = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.dlogSelectFolder = New System.Windows.Forms.FolderBrowserDialog()
        Me.butnDestinationFolder = New System.Windows.Forms.Button()
        Me.tboxDestinationFolder = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.butnClear = New System.Windows.Forms.Button()
        Me.butnDownload = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.butnRunInstallFile = New System.Windows.Forms.Button()
        Me.butnNewInstallCode = New System.Windows.Forms.Button()
        Me.tboxMessage = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.lablTelephone = New System.Windows.Forms.Label()
        Me.pboxEmail = New System.Windows.Forms.PictureBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.llblEmail = New System.Windows.Forms.LinkLabel()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.pboxEmail, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tboxInstructions
        '
        Me.tboxInstructions.Location = New System.Drawing.Point(12, 12)
        Me.tboxInstructions.Multiline = True
        Me.tboxInstructions.Name = "tboxInstructions"
        Me.tboxInstructions.ReadOnly = True
        Me.tboxInstructions.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.tboxInstructions.Size = New System.Drawing.Size(487, 120)
        Me.tboxInstructions.TabIndex = 0
        Me.tboxInstructions.Text = resources.GetString("tboxInstructions.Text")
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(64, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(62, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "CustomerID"
        '
        'tboxCustomerID
        '
        Me.tboxCustomerID.Location = New System.Drawing.Point(128, 19)
        Me.tboxCustomerID.Name = "tboxCustomerID"
        Me.tboxCustomerID.Size = New System.Drawing.Size(100, 20)
        Me.tboxCustomerID.TabIndex = 2
        '
        'tboxInstallCode
        '
        Me.tboxInstallCode.Location = New System.Drawing.Point(323, 19)
        Me.tboxInstallCode.Name = "tboxInstallCode"
        Me.tboxInstallCode.Size = New System.Drawing.Size(100, 20)
        Me.tboxInstallCode.TabIndex = 4
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(262, 22)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(59, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "InstallCode"
        '
        'butnDestinationFolder
        '
        Me.butnDestinationFolder.Location = New System.Drawing.Point(19, 56)
        Me.butnDestinationFolder.Name = "butnDestinationFolder"
        Me.butnDestinationFolder.Size = New System.Drawing.Size(139, 23)
        Me.butnDestinationFolder.TabIndex = 5
        Me.butnDestinationFolder.Text = "Select Destination Folder"
        Me.butnDestinationFolder.UseVisualStyleBackColor = True
        '
        'tboxDestinationFolder
        '
        Me.tboxDestinationFolder.Location = New System.Drawing.Point(164, 58)
        Me.tboxDestinationFolder.Name = "tboxDestinationFolder"
        Me.tboxDestinationFolder.ReadOnly = True
        Me.tboxDestinationFolder.Size = New System.Drawing.Size(307, 20)
        Me.tboxDestinationFolder.TabIndex = 6
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.butnClear)
        Me.GroupBox1.Controls.Add(Me.butnDownload)
        Me.GroupBox1.Controls.Add(Me.butnDestinationFolder)
        Me.GroupBox1.Controls.Add(Me.tboxDestinationFolder)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.tboxCustomerID)
        Me.GroupBox1.Controls.Add(Me.tboxInstallCode)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 150)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(487, 129)
        Me.GroupBox1.TabIndex = 7
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Download Request"
        '
        'butnClear
        '
        Me.butnClear.Location = New System.Drawing.Point(324, 96)
        Me.butnClear.Name = "butnClear"
        Me.butnClear.Size = New System.Drawing.Size(103, 23)
        Me.butnClear.TabIndex = 8
        Me.butnClear.Text = "Clear/Reset"
        Me.butnClear.UseVisualStyleBackColor = True
        '
        'butnDownload
        '
        Me.butnDownload.Location = New System.Drawing.Point(59, 96)
        Me.butnDownload.Name = "butnDownload"
        Me.butnDownload.Size = New System.Drawing.Size(103, 23)
        Me.butnDownload.TabIndex = 7
        Me.butnDownload.Text = "Download"
        Me.butnDownload.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.butnRunInstallFile)
        Me.GroupBox2.Controls.Add(Me.butnNewInstallCode)
        Me.GroupBox2.Controls.Add(Me.tboxMessage)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 289)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(487, 140)
        Me.GroupBox2.TabIndex = 8
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Download Results"
        '
        'butnRunInstallFile
        '
        Me.butnRunInstallFile.Location = New System.Drawing.Point(74, 103)
        Me.butnRunInstallFile.Name = "butnRunInstallFile"
        Me.butnRunInstallFile.Size = New System.Drawing.Size(99, 23)
        Me.butnRunInstallFile.TabIndex = 3
        Me.butnRunInstallFile.Text = "Run Install File"
        Me.butnRunInstallFile.UseVisualStyleBackColor = True
        '
        'butnNewInstallCode
        '
        Me.butnNewInstallCode.Location = New System.Drawing.Point(260, 103)
        Me.butnNewInstallCode.Name = "butnNewInstallCode"
        Me.butnNewInstallCode.Size = New System.Drawing.Size(153, 23)
        Me.butnNewInstallCode.TabIndex = 2
        Me.butnNewInstallCode.Text = "Request A New InstallCode"
        Me.butnNewInstallCode.UseVisualStyleBackColor = True
        '
        'tboxMessage
        '
        Me.tboxMessage.Location = New System.Drawing.Point(72, 20)
        Me.tboxMessage.Multiline = True
        Me.tboxMessage.Name = "tboxMessage"
        Me.tboxMessage.ReadOnly = True
        Me.tboxMessage.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.tboxMessage.Size = New System.Drawing.Size(387, 67)
        Me.tboxMessage.TabIndex = 1
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(16, 39)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(50, 13)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Message"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.lablTelephone)
        Me.GroupBox3.Controls.Add(Me.pboxEmail)
        Me.GroupBox3.Controls.Add(Me.PictureBox2)
        Me.GroupBox3.Controls.Add(Me.llblEmail)
        Me.GroupBox3.Location = New System.Drawing.Point(12, 443)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(487, 60)
        Me.GroupBox3.TabIndex = 9
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Contact ObreRa"
        '
        'lablTelephone
        '
        Me.lablTelephone.AutoSize = True
        Me.lablTelephone.Location = New System.Drawing.Point(360, 27)
        Me.lablTelephone.Name = "lablTelephone"
        Me.lablTelephone.Size = New System.Drawing.Size(73, 13)
        Me.lablTelephone.TabIndex = 23
        Me.lablTelephone.Text = "555.555.0100"
        '
        'pboxEmail
        '
        Me.pboxEmail.Image = CType(resources.GetObject("pboxEmail.Image"), System.Drawing.Image)
        Me.pboxEmail.Location = New System.Drawing.Point(54, 23)
        Me.pboxEmail.Name = "pboxEmail"
        Me.pboxEmail.Size = New System.Drawing.Size(24, 24)
        Me.pboxEmail.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.pboxEmail.TabIndex = 20
        Me.pboxEmail.TabStop = False
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(318, 23)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(24, 24)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PictureBox2.TabIndex = 22
        Me.PictureBox2.TabStop = False
        '
        'llblEmail
        '
        Me.llblEmail.LinkArea = New System.Windows.Forms.LinkArea(0, 0)
        Me.llblEmail.Location = New System.Drawing.Point(95, 27)
        Me.llblEmail.Name = "llblEmail"
        Me.llblEmail.Size = New System.Drawing.Size(136, 16)
        Me.llblEmail.TabIndex = 21
        Me.llblEmail.Text = "support@obrera.example"
        '
        'formProductDownloader
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(511, 520)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.tboxInstructions)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "formProductDownloader"
        Me.Text = "PS.PD (Product Downloader)"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        CType(Me.pboxEmail, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents tboxInstructions As TextBox
    Friend WithEvents Label1 As Label
    Friend WithEvents tboxCustomerID As TextBox
    Friend WithEvents tboxInstallCode As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents dlogSelectFolder As FolderBrowserDialog
    Friend WithEvents butnDestinationFolder As Button
    Friend WithEvents tboxDestinationFolder As TextBox
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents butnNewInstallCode As Button
    Friend WithEvents tboxMessage As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents lablTelephone As Label
    Friend WithEvents pboxEmail As PictureBox
    Friend WithEvents PictureBox2 As PictureBox
    Friend WithEvents llblEmail As LinkLabel
    Friend WithEvents butnDownload As Button
    Friend WithEvents butnRunInstallFile As Button
    Friend WithEvents butnClear As Button
End Class
