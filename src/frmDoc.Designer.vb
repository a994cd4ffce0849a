<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDoc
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDoc))
        Me.bt_Close = New System.Windows.Forms.Button()
        Me.lblInfo = New System.Windows.Forms.Label()
        Me.lblDoc = New System.Windows.Forms.Label()
        Me.Barra = New System.Windows.Forms.ProgressBar()
        Me.InfoTxt = New System.Windows.Forms.TextBox()
        Me.lblNome = New System.Windows.Forms.Label()
        Me.bt_File = New System.Windows.Forms.Button()
        Me.oSave = New System.Windows.Forms.SaveFileDialog()
        Me.bt_Export = New System.Windows.Forms.Button()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.chk16 = New System.Windows.Forms.CheckBox()
        Me.chk15 = New System.Windows.Forms.CheckBox()
        Me.chk14 = New System.Windows.Forms.CheckBox()
        Me.chk13 = New System.Windows.Forms.CheckBox()
        Me.chk00 = New System.Windows.Forms.CheckBox()
        Me.EcrContaSup = New System.Windows.Forms.TextBox()
        Me.EcrContaInf = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.EcrAoDia = New System.Windows.Forms.DateTimePicker()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.EcrDoDia = New System.Windows.Forms.DateTimePicker()
        Me.Label1 = New System.Windows.Forms.Label()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'bt_Close
        '
        Me.bt_Close.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bt_Close.Location = New System.Drawing.Point(490, 317)
        Me.bt_Close.Name = "bt_Close"
        Me.bt_Close.Size = New System.Drawing.Size(97, 28)
        Me.bt_Close.TabIndex = 0
        Me.bt_Close.Text = "Fechar"
        Me.bt_Close.UseVisualStyleBackColor = True
        '
        'lblInfo
        '
        Me.lblInfo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblInfo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblInfo.Location = New System.Drawing.Point(7, 317)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(370, 28)
        Me.lblInfo.TabIndex = 18
        Me.lblInfo.Text = "..."
        Me.lblInfo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblDoc
        '
        Me.lblDoc.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDoc.BackColor = System.Drawing.SystemColors.Desktop
        Me.lblDoc.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDoc.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDoc.ForeColor = System.Drawing.SystemColors.Window
        Me.lblDoc.Location = New System.Drawing.Point(5, 9)
        Me.lblDoc.Name = "lblDoc"
        Me.lblDoc.Size = New System.Drawing.Size(537, 27)
        Me.lblDoc.TabIndex = 19
        Me.lblDoc.Text = "PARAMETROS PARA EXPORTAÇÃO"
        Me.lblDoc.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Barra
        '
        Me.Barra.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Barra.Location = New System.Drawing.Point(7, 304)
        Me.Barra.Name = "Barra"
        Me.Barra.Size = New System.Drawing.Size(580, 10)
        Me.Barra.TabIndex = 20
        Me.Barra.Visible = False
        '
        'InfoTxt
        '
        Me.InfoTxt.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.InfoTxt.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.InfoTxt.Location = New System.Drawing.Point(5, 146)
        Me.InfoTxt.Multiline = True
        Me.InfoTxt.Name = "InfoTxt"
        Me.InfoTxt.Size = New System.Drawing.Size(580, 152)
        Me.InfoTxt.TabIndex = 23
        '
        'lblNome
        '
        Me.lblNome.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblNome.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblNome.Location = New System.Drawing.Point(69, 113)
        Me.lblNome.Name = "lblNome"
        Me.lblNome.Size = New System.Drawing.Size(516, 27)
        Me.lblNome.TabIndex = 22
        Me.lblNome.Text = "..."
        Me.lblNome.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'bt_File
        '
        Me.bt_File.Image = CType(resources.GetObject("bt_File.Image"), System.Drawing.Image)
        Me.bt_File.Location = New System.Drawing.Point(5, 113)
        Me.bt_File.Name = "bt_File"
        Me.bt_File.Size = New System.Drawing.Size(62, 27)
        Me.bt_File.TabIndex = 21
        Me.bt_File.UseVisualStyleBackColor = True
        '
        'bt_Export
        '
        Me.bt_Export.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.bt_Export.Location = New System.Drawing.Point(383, 317)
        Me.bt_Export.Name = "bt_Export"
        Me.bt_Export.Size = New System.Drawing.Size(101, 28)
        Me.bt_Export.TabIndex = 24
        Me.bt_Export.Text = "Exportar"
        Me.bt_Export.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(548, 9)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(37, 36)
        Me.PictureBox1.TabIndex = 25
        Me.PictureBox1.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.chk16)
        Me.Panel1.Controls.Add(Me.chk15)
        Me.Panel1.Controls.Add(Me.chk14)
        Me.Panel1.Controls.Add(Me.chk13)
        Me.Panel1.Controls.Add(Me.chk00)
        Me.Panel1.Controls.Add(Me.EcrContaSup)
        Me.Panel1.Controls.Add(Me.EcrContaInf)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.EcrAoDia)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.EcrDoDia)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Location = New System.Drawing.Point(5, 39)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(537, 71)
        Me.Panel1.TabIndex = 26
        '
        'chk16
        '
        Me.chk16.AutoSize = True
        Me.chk16.Checked = True
        Me.chk16.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chk16.Location = New System.Drawing.Point(421, 32)
        Me.chk16.Name = "chk16"
        Me.chk16.Size = New System.Drawing.Size(61, 17)
        Me.chk16.TabIndex = 12
        Me.chk16.Text = "Mês 16"
        Me.chk16.UseVisualStyleBackColor = True
        '
        'chk15
        '
        Me.chk15.AutoSize = True
        Me.chk15.Checked = True
        Me.chk15.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chk15.Location = New System.Drawing.Point(354, 32)
        Me.chk15.Name = "chk15"
        Me.chk15.Size = New System.Drawing.Size(61, 17)
        Me.chk15.TabIndex = 11
        Me.chk15.Text = "Mês 15"
        Me.chk15.UseVisualStyleBackColor = True
        '
        'chk14
        '
        Me.chk14.AutoSize = True
        Me.chk14.Checked = True
        Me.chk14.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chk14.Location = New System.Drawing.Point(421, 9)
        Me.chk14.Name = "chk14"
        Me.chk14.Size = New System.Drawing.Size(61, 17)
        Me.chk14.TabIndex = 10
        Me.chk14.Text = "Mês 14"
        Me.chk14.UseVisualStyleBackColor = True
        '
        'chk13
        '
        Me.chk13.AutoSize = True
        Me.chk13.Checked = True
        Me.chk13.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chk13.Location = New System.Drawing.Point(354, 9)
        Me.chk13.Name = "chk13"
        Me.chk13.Size = New System.Drawing.Size(61, 17)
        Me.chk13.TabIndex = 9
        Me.chk13.Text = "Mês 13"
        Me.chk13.UseVisualStyleBackColor = True
        '
        'chk00
        '
        Me.chk00.AutoSize = True
        Me.chk00.Checked = True
        Me.chk00.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chk00.Location = New System.Drawing.Point(282, 9)
        Me.chk00.Name = "chk00"
        Me.chk00.Size = New System.Drawing.Size(66, 17)
        Me.chk00.TabIndex = 8
        Me.chk00.Text = "Abertura"
        Me.chk00.UseVisualStyleBackColor = True
        '
        'EcrContaSup
        '
        Me.EcrContaSup.Location = New System.Drawing.Point(176, 38)
        Me.EcrContaSup.Name = "EcrContaSup"
        Me.EcrContaSup.Size = New System.Drawing.Size(83, 20)
        Me.EcrContaSup.TabIndex = 7
        Me.EcrContaSup.Text = "89999999999"
        '
        'EcrContaInf
        '
        Me.EcrContaInf.Location = New System.Drawing.Point(61, 38)
        Me.EcrContaInf.Name = "EcrContaInf"
        Me.EcrContaInf.Size = New System.Drawing.Size(84, 20)
        Me.EcrContaInf.TabIndex = 6
        Me.EcrContaInf.Text = "11"
        '
        'Label3
        '
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label3.Location = New System.Drawing.Point(147, 38)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(26, 20)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "a"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label4
        '
        Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label4.Location = New System.Drawing.Point(5, 38)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(55, 20)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Da Conta"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'EcrAoDia
        '
        Me.EcrAoDia.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.EcrAoDia.Location = New System.Drawing.Point(176, 7)
        Me.EcrAoDia.Name = "EcrAoDia"
        Me.EcrAoDia.Size = New System.Drawing.Size(83, 20)
        Me.EcrAoDia.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label2.Location = New System.Drawing.Point(147, 7)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(26, 20)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "a"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'EcrDoDia
        '
        Me.EcrDoDia.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.EcrDoDia.Location = New System.Drawing.Point(62, 7)
        Me.EcrDoDia.Name = "EcrDoDia"
        Me.EcrDoDia.Size = New System.Drawing.Size(83, 20)
        Me.EcrDoDia.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.Location = New System.Drawing.Point(5, 7)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(55, 20)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "De"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'frmDoc
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(590, 348)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.Barra)
        Me.Controls.Add(Me.bt_Export)
        Me.Controls.Add(Me.InfoTxt)
        Me.Controls.Add(Me.lblNome)
        Me.Controls.Add(Me.bt_File)
        Me.Controls.Add(Me.lblDoc)
        Me.Controls.Add(Me.lblInfo)
        Me.Controls.Add(Me.bt_Close)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MinimizeBox = False
        Me.Name = "frmDoc"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Exportar Inventário Fiscal"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents bt_Close As System.Windows.Forms.Button
    Friend WithEvents lblInfo As System.Windows.Forms.Label
    Friend WithEvents lblDoc As System.Windows.Forms.Label
    Friend WithEvents Barra As System.Windows.Forms.ProgressBar
    Friend WithEvents InfoTxt As System.Windows.Forms.TextBox
    Friend WithEvents lblNome As System.Windows.Forms.Label
    Friend WithEvents bt_File As System.Windows.Forms.Button
    Friend WithEvents oSave As System.Windows.Forms.SaveFileDialog
    Friend WithEvents bt_Export As System.Windows.Forms.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents EcrAoDia As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents EcrDoDia As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chk16 As System.Windows.Forms.CheckBox
    Friend WithEvents chk15 As System.Windows.Forms.CheckBox
    Friend WithEvents chk14 As System.Windows.Forms.CheckBox
    Friend WithEvents chk13 As System.Windows.Forms.CheckBox
    Friend WithEvents chk00 As System.Windows.Forms.CheckBox
    Friend WithEvents EcrContaSup As System.Windows.Forms.TextBox
    Friend WithEvents EcrContaInf As System.Windows.Forms.TextBox

End Class
