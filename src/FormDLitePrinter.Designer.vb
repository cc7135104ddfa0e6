<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormDLitePrinter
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
        Dim resources As ComponentModel.ComponentResourceManager = New ComponentModel.ComponentResourceManager(GetType(FormDLitePrinter))
        Me.LabelFileName = New Label()
        Me.LabelApplication = New Label()
        Me.LabelLicence = New Label()
        Me.LabelCallsign = New Label()
        Me.TextBoxFileName = New TextBox()
        Me.TextBoxApplication = New TextBox()
        Me.TextBoxLicense = New TextBox()
        Me.TextBoxCallsign = New TextBox()
        Me.ButtonRefer = New Button()
        Me.ButtonPreview = New Button()
        Me.ButtonShowModel = New Button()
        Me.ButtonExit = New Button()
        Me.LabelCopyRight = New Label()
        Me.LabelVersion = New Label()
        Me.OpenFileDialog1 = New OpenFileDialog()
        Me.PrintDocument1 = New Printing.PrintDocument()
        Me.PrintPreviewDialog1 = New PrintPreviewDialog()
        Me.ButtonTest = New Button()
        SuspendLayout()
        ' 
        ' LabelFileName
        ' 
        LabelFileName.AutoSize = True
        LabelFileName.Location = New Point(28, 18)
        LabelFileName.Name = "LabelFileName"
        LabelFileName.RightToLeft = RightToLeft.No
        LabelFileName.Size = New Size(80, 17)
        LabelFileName.TabIndex = 0
        LabelFileName.Text = "ファイル名 :"
        LabelFileName.TextAlign = ContentAlignment.TopRight
        ' 
        ' LabelApplication
        ' 
        LabelApplication.AutoSize = True
        LabelApplication.Location = New Point(14, 54)
        LabelApplication.Name = "LabelApplication"
        LabelApplication.Size = New Size(97, 17)
        LabelApplication.TabIndex = 1
        LabelApplication.Text = "申請手続き :"
        LabelApplication.TextAlign = ContentAlignment.TopRight
        ' 
        ' LabelLicence
        ' 
        LabelLicence.AutoSize = True
        LabelLicence.Location = New Point(13, 90)
        LabelLicence.Name = "LabelLicence"
        LabelLicence.Size = New Size(98, 17)
        LabelLicence.TabIndex = 2
        LabelLicence.Text = "免許の番号 :"
        LabelLicence.TextAlign = ContentAlignment.TopRight
        ' 
        ' LabelCallsign
        ' 
        LabelCallsign.AutoSize = True
        LabelCallsign.Location = New Point(17, 126)
        LabelCallsign.Name = "LabelCallsign"
        LabelCallsign.Size = New Size(95, 17)
        LabelCallsign.TabIndex = 3
        LabelCallsign.Text = "コールサイン :"
        LabelCallsign.TextAlign = ContentAlignment.TopRight
        ' 
        ' TextBoxFileName
        ' 
        TextBoxFileName.Location = New Point(96, 16)
        TextBoxFileName.Name = "TextBoxFileName"
        TextBoxFileName.Size = New Size(330, 24)
        TextBoxFileName.TabIndex = 4
        ' 
        ' TextBoxApplication
        ' 
        TextBoxApplication.Enabled = False
        TextBoxApplication.Location = New Point(96, 52)
        TextBoxApplication.Name = "TextBoxApplication"
        TextBoxApplication.ReadOnly = True
        TextBoxApplication.Size = New Size(330, 24)
        TextBoxApplication.TabIndex = 5
        ' 
        ' TextBoxLicense
        ' 
        TextBoxLicense.Enabled = False
        TextBoxLicense.Location = New Point(98, 87)
        TextBoxLicense.Name = "TextBoxLicense"
        TextBoxLicense.Size = New Size(330, 24)
        TextBoxLicense.TabIndex = 6
        ' 
        ' TextBoxCallsign
        ' 
        TextBoxCallsign.Enabled = False
        TextBoxCallsign.Location = New Point(96, 125)
        TextBoxCallsign.Name = "TextBoxCallsign"
        TextBoxCallsign.Size = New Size(330, 24)
        TextBoxCallsign.TabIndex = 7
        ' 
        ' ButtonRefer
        ' 
        ButtonRefer.Location = New Point(434, 9)
        ButtonRefer.Name = "ButtonRefer"
        ButtonRefer.Size = New Size(98, 33)
        ButtonRefer.TabIndex = 8
        ButtonRefer.Text = "ファイル参照"
        ButtonRefer.UseVisualStyleBackColor = True
        ' 
        ' ButtonPreview
        ' 
        ButtonPreview.Location = New Point(434, 45)
        ButtonPreview.Name = "ButtonPreview"
        ButtonPreview.Size = New Size(98, 33)
        ButtonPreview.TabIndex = 9
        ButtonPreview.Text = "プレビュー"
        ButtonPreview.UseVisualStyleBackColor = True
        ' 
        ' ButtonShowModel
        ' 
        ButtonShowModel.Location = New Point(434, 80)
        ButtonShowModel.Name = "ButtonShowModel"
        ButtonShowModel.RightToLeft = RightToLeft.Yes
        ButtonShowModel.Size = New Size(98, 33)
        ButtonShowModel.TabIndex = 10
        ButtonShowModel.Text = "装置表示"
        ButtonShowModel.UseVisualStyleBackColor = True
        ' 
        ' ButtonExit
        ' 
        ButtonExit.Location = New Point(434, 119)
        ButtonExit.Name = "ButtonExit"
        ButtonExit.Size = New Size(98, 33)
        ButtonExit.TabIndex = 11
        ButtonExit.Text = "終了"
        ButtonExit.UseVisualStyleBackColor = True
        ' 
        ' LabelCopyRight
        ' 
        LabelCopyRight.AutoSize = True
        LabelCopyRight.Location = New Point(13, 164)
        LabelCopyRight.Name = "LabelCopyRight"
        LabelCopyRight.Size = New Size(239, 17)
        LabelCopyRight.TabIndex = 12
        LabelCopyRight.Text = "Copyrignt Example Lab(JA0XXX)"
        ' 
        ' LabelVersion
        ' 
        LabelVersion.AutoSize = True
        LabelVersion.Location = New Point(467, 162)
        LabelVersion.Name = "LabelVersion"
        LabelVersion.Size = New Size(64, 17)
        LabelVersion.TabIndex = 13
        LabelVersion.Text = "Version"
        ' 
        ' OpenFileDialog1
        ' 
        OpenFileDialog1.DefaultExt = "zip"
        OpenFileDialog1.Filter = "電子申請ファイル|*.zip;*.xml"
        OpenFileDialog1.Title = "ファイル選択"
        ' 
        ' PrintDocument1
        ' 
        PrintDocument1.DocumentName = "DLitePrinter"
        ' 
        ' PrintPreviewDialog1
        ' 
        PrintPreviewDialog1.AutoScrollMargin = New Size(0, 0)
        PrintPreviewDialog1.AutoScrollMinSize = New Size(0, 0)
        PrintPreviewDialog1.ClientSize = New Size(400, 300)
        PrintPreviewDialog1.Document = PrintDocument1
        PrintPreviewDialog1.Enabled = True
        PrintPreviewDialog1.Icon = CType(resources.GetObject("PrintPreviewDialog1.Icon"), Icon)
        PrintPreviewDialog1.Name = "PrintPreviewDialog1"
        PrintPreviewDialog1.UseAntiAlias = True
        PrintPreviewDialog1.Visible = False
        ' 
        ' ButtonTest
        ' 
        ButtonTest.Location = New Point(278, 151)
        ButtonTest.Name = "ButtonTest"
        ButtonTest.Size = New Size(75, 35)
        ButtonTest.TabIndex = 14
        ButtonTest.Text = "Test"
        ButtonTest.UseVisualStyleBackColor = True
        ButtonTest.UseWaitCursor = True
        ' 
        ' FormDLitePrinter
        ' 
        AutoSizeMode = AutoSizeMode.GrowAndShrink
        ClientSize = New Size(549, 185)
        Controls.Add(ButtonTest)
        Controls.Add(LabelVersion)
        Controls.Add(LabelCopyRight)
        Controls.Add(ButtonExit)
        Controls.Add(ButtonShowModel)
        Controls.Add(ButtonPreview)
        Controls.Add(ButtonRefer)
        Controls.Add(TextBoxCallsign)
        Controls.Add(TextBoxLicense)
        Controls.Add(TextBoxApplication)
        Controls.Add(TextBoxFileName)
        Controls.Add(LabelCallsign)
        Controls.Add(LabelLicence)
        Controls.Add(LabelApplication)
        Controls.Add(LabelFileName)
        Font = New Font("MS UI Gothic", 9.75F, FontStyle.Regular, GraphicsUnit.Point, CByte(128))
        FormBorderStyle = FormBorderStyle.FixedSingle
        Icon = CType(resources.GetObject("$this.Icon"), Icon)
        MaximizeBox = False
        Name = "FormDLitePrinter"
        Text = "DLitePrinter"
        ResumeLayout(False)
        PerformLayout()
    End Sub

    Friend WithEvents LabelFileName As Label
    Friend WithEvents LabelApplication As Label
    Friend WithEvents LabelLicence As Label
    Friend WithEvents LabelCallsign As Label
    Friend WithEvents TextBoxFileName As TextBox
    Friend WithEvents TextBoxApplication As TextBox
    Friend WithEvents TextBoxLicense As TextBox
    Friend WithEvents TextBoxCallsign As TextBox
    Friend WithEvents ButtonRefer As Button
    Friend WithEvents ButtonPreview As Button
    Friend WithEvents ButtonShowModel As Button
    Friend WithEvents ButtonExit As Button
    Friend WithEvents LabelCopyRight As Label
    Friend WithEvents LabelVersion As Label
    Friend WithEvents OpenFileDialog1 As OpenFileDialog
    Friend WithEvents PrintDocument1 As Printing.PrintDocument
    Friend WithEvents PrintPreviewDialog1 As PrintPreviewDialog
    Friend WithEvents ButtonTest As Button

End Class
