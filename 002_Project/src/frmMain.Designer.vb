Partial Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Windows フォーム デザイナで生成されたコード "

    'Form は dispose をオーバーライドしてコンポーネント一覧を消去します。
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents LinkNewFolder As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkUpperFolder As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkRefreshEx As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkViewOpt As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkBldEdit As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkChartCnv As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkBldXml As System.Windows.Forms.LinkLabel
    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TabPageDocs As System.Windows.Forms.TabPage
    Friend WithEvents LinkDocRC As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkTutrial As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkDocS As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkHyoka As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkNintei As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkManual1 As System.Windows.Forms.LinkLabel
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents LinkHelp As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkClose As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkHistory As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkOpenRC As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkOpenS As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkBldEditW As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkE2C As System.Windows.Forms.LinkLabel
    Friend WithEvents WebBrowser1 As System.Windows.Forms.WebBrowser
    Friend WithEvents LinkUpdateInfo As System.Windows.Forms.LinkLabel
    Friend WithEvents ChkAutoUpdate As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox10 As System.Windows.Forms.GroupBox
    Friend WithEvents LabelVerBE As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents LabelVerBEW As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents LabelInfo As System.Windows.Forms.Label
    '注意: 修正するのに Windows フォーム デザイナを使用しないでください。
    'コード エディタを使用して修正してください。
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPageProgram As System.Windows.Forms.TabPage
    Friend WithEvents ImgTool As System.Windows.Forms.ImageList
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Img16 As System.Windows.Forms.ImageList
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TabPageInfo As System.Windows.Forms.TabPage
    Friend WithEvents LinkUpdate As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkInfo As System.Windows.Forms.LinkLabel
    Friend WithEvents TabPageEx As System.Windows.Forms.TabPage
    Friend WithEvents ListViewEx As System.Windows.Forms.ListView
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents LabelExDir As System.Windows.Forms.Label
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents LinkRun As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkCopy As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkMove As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkDelete As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkRename As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkMakeDir As System.Windows.Forms.LinkLabel

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPageProgram = New System.Windows.Forms.TabPage
        Me.LinkBldEditW = New System.Windows.Forms.LinkLabel
        Me.ImgTool = New System.Windows.Forms.ImageList(Me.components)
        Me.LabelInfo = New System.Windows.Forms.Label
        Me.WebBrowser1 = New System.Windows.Forms.WebBrowser
        Me.ChkAutoUpdate = New System.Windows.Forms.CheckBox
        Me.LinkUpdateInfo = New System.Windows.Forms.LinkLabel
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.LinkE2C = New System.Windows.Forms.LinkLabel
        Me.LinkChartCnv = New System.Windows.Forms.LinkLabel
        Me.LinkBldXml = New System.Windows.Forms.LinkLabel
        Me.LinkBldEdit = New System.Windows.Forms.LinkLabel
        Me.TabPageEx = New System.Windows.Forms.TabPage
        Me.LinkRefreshEx = New System.Windows.Forms.LinkLabel
        Me.LinkViewOpt = New System.Windows.Forms.LinkLabel
        Me.LinkUpperFolder = New System.Windows.Forms.LinkLabel
        Me.LinkNewFolder = New System.Windows.Forms.LinkLabel
        Me.LabelExDir = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.ListViewEx = New System.Windows.Forms.ListView
        Me.Img16 = New System.Windows.Forms.ImageList(Me.components)
        Me.LinkRun = New System.Windows.Forms.LinkLabel
        Me.LinkMakeDir = New System.Windows.Forms.LinkLabel
        Me.LinkDelete = New System.Windows.Forms.LinkLabel
        Me.LinkMove = New System.Windows.Forms.LinkLabel
        Me.LinkCopy = New System.Windows.Forms.LinkLabel
        Me.LinkRename = New System.Windows.Forms.LinkLabel
        Me.TabPageDocs = New System.Windows.Forms.TabPage
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.LinkOpenS = New System.Windows.Forms.LinkLabel
        Me.LinkOpenRC = New System.Windows.Forms.LinkLabel
        Me.LinkDocRC = New System.Windows.Forms.LinkLabel
        Me.LinkDocS = New System.Windows.Forms.LinkLabel
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.LinkTutrial = New System.Windows.Forms.LinkLabel
        Me.TabPageInfo = New System.Windows.Forms.TabPage
        Me.GroupBox10 = New System.Windows.Forms.GroupBox
        Me.LabelVerBEW = New System.Windows.Forms.Label
        Me.LabelVerBE = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.GroupBox6 = New System.Windows.Forms.GroupBox
        Me.LinkNintei = New System.Windows.Forms.LinkLabel
        Me.LinkHyoka = New System.Windows.Forms.LinkLabel
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.LinkHistory = New System.Windows.Forms.LinkLabel
        Me.LinkInfo = New System.Windows.Forms.LinkLabel
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.LinkManual1 = New System.Windows.Forms.LinkLabel
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.LinkUpdate = New System.Windows.Forms.LinkLabel
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog
        Me.LinkHelp = New System.Windows.Forms.LinkLabel
        Me.LinkClose = New System.Windows.Forms.LinkLabel
        Me.TabControl1.SuspendLayout()
        Me.TabPageProgram.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPageEx.SuspendLayout()
        Me.TabPageDocs.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.TabPageInfo.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPageProgram)
        Me.TabControl1.Controls.Add(Me.TabPageEx)
        Me.TabControl1.Controls.Add(Me.TabPageDocs)
        Me.TabControl1.Controls.Add(Me.TabPageInfo)
        Me.TabControl1.Location = New System.Drawing.Point(8, 8)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(584, 404)
        Me.TabControl1.TabIndex = 0
        '
        'TabPageProgram
        '
        Me.TabPageProgram.BackColor = System.Drawing.Color.Transparent
        Me.TabPageProgram.Controls.Add(Me.LinkBldEditW)
        Me.TabPageProgram.Controls.Add(Me.LabelInfo)
        Me.TabPageProgram.Controls.Add(Me.WebBrowser1)
        Me.TabPageProgram.Controls.Add(Me.ChkAutoUpdate)
        Me.TabPageProgram.Controls.Add(Me.LinkUpdateInfo)
        Me.TabPageProgram.Controls.Add(Me.PictureBox1)
        Me.TabPageProgram.Controls.Add(Me.LinkE2C)
        Me.TabPageProgram.Controls.Add(Me.LinkChartCnv)
        Me.TabPageProgram.Controls.Add(Me.LinkBldXml)
        Me.TabPageProgram.Controls.Add(Me.LinkBldEdit)
        Me.TabPageProgram.Location = New System.Drawing.Point(4, 21)
        Me.TabPageProgram.Name = "TabPageProgram"
        Me.TabPageProgram.Size = New System.Drawing.Size(576, 379)
        Me.TabPageProgram.TabIndex = 0
        Me.TabPageProgram.Text = "プログラムの起動"
        Me.TabPageProgram.UseVisualStyleBackColor = True
        '
        'LinkBldEditW
        '
        Me.LinkBldEditW.AutoSize = True
        Me.LinkBldEditW.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LinkBldEditW.ImageIndex = 15
        Me.LinkBldEditW.ImageList = Me.ImgTool
        Me.LinkBldEditW.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LinkBldEditW.Location = New System.Drawing.Point(16, 32)
        Me.LinkBldEditW.Name = "LinkBldEditW"
        Me.LinkBldEditW.Size = New System.Drawing.Size(292, 36)
        Me.LinkBldEditW.TabIndex = 0
        Me.LinkBldEditW.TabStop = True
        Me.LinkBldEditW.Text = "Building Editor/W Ver.1.0 （壁式構造版）を起動する"
        '
        'ImgTool
        '
        Me.ImgTool.ImageStream = CType(resources.GetObject("ImgTool.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImgTool.TransparentColor = System.Drawing.Color.Fuchsia
        Me.ImgTool.Images.SetKeyName(0, "BE52.bmp")
        Me.ImgTool.Images.SetKeyName(1, "BldXml1.bmp")
        Me.ImgTool.Images.SetKeyName(2, "ChartCnv1.bmp")
        Me.ImgTool.Images.SetKeyName(3, "NewFolder2.bmp")
        Me.ImgTool.Images.SetKeyName(4, "Open1.bmp")
        Me.ImgTool.Images.SetKeyName(5, "ViewUpdate1.bmp")
        Me.ImgTool.Images.SetKeyName(6, "FolderUpper1.bmp")
        Me.ImgTool.Images.SetKeyName(7, "ViewOpt1.bmp")
        Me.ImgTool.Images.SetKeyName(8, "Copyright1.bmp")
        Me.ImgTool.Images.SetKeyName(9, "Text1.bmp")
        Me.ImgTool.Images.SetKeyName(10, "Htm1.bmp")
        Me.ImgTool.Images.SetKeyName(11, "Update3.bmp")
        Me.ImgTool.Images.SetKeyName(12, "help1.bmp")
        Me.ImgTool.Images.SetKeyName(13, "Update2.bmp")
        Me.ImgTool.Images.SetKeyName(14, "Gaiyo1.bmp")
        Me.ImgTool.Images.SetKeyName(15, "BldEditW-16.bmp")
        Me.ImgTool.Images.SetKeyName(16, "GaiyoW-16.bmp")
        Me.ImgTool.Images.SetKeyName(17, "E2C.bmp")
        '
        'LabelInfo
        '
        Me.LabelInfo.AutoSize = True
        Me.LabelInfo.BackColor = System.Drawing.Color.LightBlue
        Me.LabelInfo.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelInfo.ForeColor = System.Drawing.Color.White
        Me.LabelInfo.Location = New System.Drawing.Point(24, 171)
        Me.LabelInfo.Name = "LabelInfo"
        Me.LabelInfo.Size = New System.Drawing.Size(57, 12)
        Me.LabelInfo.TabIndex = 1
        Me.LabelInfo.Text = "最新情報"
        '
        'WebBrowser1
        '
        Me.WebBrowser1.Location = New System.Drawing.Point(12, 192)
        Me.WebBrowser1.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowser1.Name = "WebBrowser1"
        Me.WebBrowser1.Size = New System.Drawing.Size(548, 152)
        Me.WebBrowser1.TabIndex = 0
        '
        'ChkAutoUpdate
        '
        Me.ChkAutoUpdate.AutoSize = True
        Me.ChkAutoUpdate.BackColor = System.Drawing.Color.LightBlue
        Me.ChkAutoUpdate.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ChkAutoUpdate.Location = New System.Drawing.Point(292, 354)
        Me.ChkAutoUpdate.Name = "ChkAutoUpdate"
        Me.ChkAutoUpdate.Size = New System.Drawing.Size(259, 16)
        Me.ChkAutoUpdate.TabIndex = 2
        Me.ChkAutoUpdate.Text = "プログラム起動時に最新情報を自動的に取得する"
        Me.ChkAutoUpdate.UseVisualStyleBackColor = False
        '
        'LinkUpdateInfo
        '
        Me.LinkUpdateInfo.AutoSize = True
        Me.LinkUpdateInfo.BackColor = System.Drawing.Color.LightBlue
        Me.LinkUpdateInfo.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LinkUpdateInfo.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LinkUpdateInfo.Location = New System.Drawing.Point(24, 355)
        Me.LinkUpdateInfo.Name = "LinkUpdateInfo"
        Me.LinkUpdateInfo.Size = New System.Drawing.Size(105, 12)
        Me.LinkUpdateInfo.TabIndex = 1
        Me.LinkUpdateInfo.TabStop = True
        Me.LinkUpdateInfo.Text = "最新情報を更新する"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(8, 163)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(564, 212)
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'LinkE2C
        '
        Me.LinkE2C.AutoSize = True
        Me.LinkE2C.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LinkE2C.ImageIndex = 17
        Me.LinkE2C.ImageList = Me.ImgTool
        Me.LinkE2C.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LinkE2C.Location = New System.Drawing.Point(16, 60)
        Me.LinkE2C.Name = "LinkE2C"
        Me.LinkE2C.Size = New System.Drawing.Size(200, 36)
        Me.LinkE2C.TabIndex = 12
        Me.LinkE2C.TabStop = True
        Me.LinkE2C.Text = "EditorToChart (E2C)　を起動する"
        '
        'LinkChartCnv
        '
        Me.LinkChartCnv.AutoSize = True
        Me.LinkChartCnv.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LinkChartCnv.ImageIndex = 2
        Me.LinkChartCnv.ImageList = Me.ImgTool
        Me.LinkChartCnv.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LinkChartCnv.Location = New System.Drawing.Point(16, 116)
        Me.LinkChartCnv.Name = "LinkChartCnv"
        Me.LinkChartCnv.Size = New System.Drawing.Size(300, 36)
        Me.LinkChartCnv.TabIndex = 2
        Me.LinkChartCnv.TabStop = True
        Me.LinkChartCnv.Text = "Building Editor のデータを「チャート」のデータに変換する"
        '
        'LinkBldXml
        '
        Me.LinkBldXml.AutoSize = True
        Me.LinkBldXml.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LinkBldXml.ImageIndex = 1
        Me.LinkBldXml.ImageList = Me.ImgTool
        Me.LinkBldXml.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LinkBldXml.Location = New System.Drawing.Point(16, 88)
        Me.LinkBldXml.Name = "LinkBldXml"
        Me.LinkBldXml.Size = New System.Drawing.Size(276, 36)
        Me.LinkBldXml.TabIndex = 1
        Me.LinkBldXml.TabStop = True
        Me.LinkBldXml.Text = "Building Editor のデータを XML 文書に変換する"
        '
        'LinkBldEdit
        '
        Me.LinkBldEdit.AutoSize = True
        Me.LinkBldEdit.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LinkBldEdit.ImageIndex = 0
        Me.LinkBldEdit.ImageList = Me.ImgTool
        Me.LinkBldEdit.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LinkBldEdit.Location = New System.Drawing.Point(16, 4)
        Me.LinkBldEdit.Name = "LinkBldEdit"
        Me.LinkBldEdit.Size = New System.Drawing.Size(172, 36)
        Me.LinkBldEdit.TabIndex = 0
        Me.LinkBldEdit.TabStop = True
        Me.LinkBldEdit.Text = "Building Editor を起動する"
        '
        'TabPageEx
        '
        Me.TabPageEx.Controls.Add(Me.LinkRefreshEx)
        Me.TabPageEx.Controls.Add(Me.LinkViewOpt)
        Me.TabPageEx.Controls.Add(Me.LinkUpperFolder)
        Me.TabPageEx.Controls.Add(Me.LinkNewFolder)
        Me.TabPageEx.Controls.Add(Me.LabelExDir)
        Me.TabPageEx.Controls.Add(Me.Label7)
        Me.TabPageEx.Controls.Add(Me.ListViewEx)
        Me.TabPageEx.Controls.Add(Me.LinkRun)
        Me.TabPageEx.Controls.Add(Me.LinkMakeDir)
        Me.TabPageEx.Controls.Add(Me.LinkDelete)
        Me.TabPageEx.Controls.Add(Me.LinkMove)
        Me.TabPageEx.Controls.Add(Me.LinkCopy)
        Me.TabPageEx.Controls.Add(Me.LinkRename)
        Me.TabPageEx.Location = New System.Drawing.Point(4, 21)
        Me.TabPageEx.Name = "TabPageEx"
        Me.TabPageEx.Size = New System.Drawing.Size(576, 379)
        Me.TabPageEx.TabIndex = 5
        Me.TabPageEx.Text = "データの一覧"
        Me.TabPageEx.UseVisualStyleBackColor = True
        '
        'LinkRefreshEx
        '
        Me.LinkRefreshEx.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LinkRefreshEx.ImageIndex = 5
        Me.LinkRefreshEx.ImageList = Me.ImgTool
        Me.LinkRefreshEx.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LinkRefreshEx.Location = New System.Drawing.Point(232, 344)
        Me.LinkRefreshEx.Name = "LinkRefreshEx"
        Me.LinkRefreshEx.Size = New System.Drawing.Size(88, 24)
        Me.LinkRefreshEx.TabIndex = 4
        Me.LinkRefreshEx.TabStop = True
        Me.LinkRefreshEx.Text = "リストの更新"
        '
        'LinkViewOpt
        '
        Me.LinkViewOpt.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LinkViewOpt.ImageIndex = 7
        Me.LinkViewOpt.ImageList = Me.ImgTool
        Me.LinkViewOpt.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LinkViewOpt.Location = New System.Drawing.Point(328, 344)
        Me.LinkViewOpt.Name = "LinkViewOpt"
        Me.LinkViewOpt.Size = New System.Drawing.Size(76, 24)
        Me.LinkViewOpt.TabIndex = 5
        Me.LinkViewOpt.TabStop = True
        Me.LinkViewOpt.Text = "表示設定"
        '
        'LinkUpperFolder
        '
        Me.LinkUpperFolder.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LinkUpperFolder.ImageIndex = 6
        Me.LinkUpperFolder.ImageList = Me.ImgTool
        Me.LinkUpperFolder.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LinkUpperFolder.Location = New System.Drawing.Point(120, 344)
        Me.LinkUpperFolder.Name = "LinkUpperFolder"
        Me.LinkUpperFolder.Size = New System.Drawing.Size(108, 24)
        Me.LinkUpperFolder.TabIndex = 3
        Me.LinkUpperFolder.TabStop = True
        Me.LinkUpperFolder.Text = "一つ上のフォルダ"
        '
        'LinkNewFolder
        '
        Me.LinkNewFolder.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LinkNewFolder.ImageIndex = 3
        Me.LinkNewFolder.ImageList = Me.ImgTool
        Me.LinkNewFolder.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LinkNewFolder.Location = New System.Drawing.Point(16, 344)
        Me.LinkNewFolder.Name = "LinkNewFolder"
        Me.LinkNewFolder.Size = New System.Drawing.Size(100, 24)
        Me.LinkNewFolder.TabIndex = 2
        Me.LinkNewFolder.TabStop = True
        Me.LinkNewFolder.Text = "フォルダの変更"
        '
        'LabelExDir
        '
        Me.LabelExDir.AutoEllipsis = True
        Me.LabelExDir.ForeColor = System.Drawing.SystemColors.ControlText
        Me.LabelExDir.Location = New System.Drawing.Point(104, 8)
        Me.LabelExDir.Name = "LabelExDir"
        Me.LabelExDir.Size = New System.Drawing.Size(324, 16)
        Me.LabelExDir.TabIndex = 1
        Me.LabelExDir.Text = "選択されていません"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label7.Location = New System.Drawing.Point(12, 8)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(84, 12)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "現在のフォルダ ："
        '
        'ListViewEx
        '
        Me.ListViewEx.FullRowSelect = True
        Me.ListViewEx.HideSelection = False
        Me.ListViewEx.Location = New System.Drawing.Point(8, 28)
        Me.ListViewEx.Name = "ListViewEx"
        Me.ListViewEx.Size = New System.Drawing.Size(440, 308)
        Me.ListViewEx.SmallImageList = Me.Img16
        Me.ListViewEx.TabIndex = 7
        Me.ListViewEx.UseCompatibleStateImageBehavior = False
        Me.ListViewEx.View = System.Windows.Forms.View.Details
        '
        'Img16
        '
        Me.Img16.ImageStream = CType(resources.GetObject("Img16.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.Img16.TransparentColor = System.Drawing.Color.Fuchsia
        Me.Img16.Images.SetKeyName(0, "BE5Data3.bmp")
        Me.Img16.Images.SetKeyName(1, "Text1.bmp")
        Me.Img16.Images.SetKeyName(2, "BEWData.bmp")
        Me.Img16.Images.SetKeyName(3, "Folder1.bmp")
        '
        'LinkRun
        '
        Me.LinkRun.AutoSize = True
        Me.LinkRun.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LinkRun.Location = New System.Drawing.Point(464, 44)
        Me.LinkRun.Name = "LinkRun"
        Me.LinkRun.Size = New System.Drawing.Size(48, 12)
        Me.LinkRun.TabIndex = 9
        Me.LinkRun.TabStop = True
        Me.LinkRun.Text = "実行する"
        '
        'LinkMakeDir
        '
        Me.LinkMakeDir.AutoSize = True
        Me.LinkMakeDir.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LinkMakeDir.Location = New System.Drawing.Point(464, 144)
        Me.LinkMakeDir.Name = "LinkMakeDir"
        Me.LinkMakeDir.Size = New System.Drawing.Size(92, 12)
        Me.LinkMakeDir.TabIndex = 18
        Me.LinkMakeDir.TabStop = True
        Me.LinkMakeDir.Text = "フォルダを作成する"
        '
        'LinkDelete
        '
        Me.LinkDelete.AutoSize = True
        Me.LinkDelete.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LinkDelete.Location = New System.Drawing.Point(464, 104)
        Me.LinkDelete.Name = "LinkDelete"
        Me.LinkDelete.Size = New System.Drawing.Size(48, 12)
        Me.LinkDelete.TabIndex = 16
        Me.LinkDelete.TabStop = True
        Me.LinkDelete.Text = "削除する"
        '
        'LinkMove
        '
        Me.LinkMove.AutoSize = True
        Me.LinkMove.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LinkMove.Location = New System.Drawing.Point(464, 84)
        Me.LinkMove.Name = "LinkMove"
        Me.LinkMove.Size = New System.Drawing.Size(48, 12)
        Me.LinkMove.TabIndex = 15
        Me.LinkMove.TabStop = True
        Me.LinkMove.Text = "移動する"
        '
        'LinkCopy
        '
        Me.LinkCopy.AutoSize = True
        Me.LinkCopy.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LinkCopy.Location = New System.Drawing.Point(464, 64)
        Me.LinkCopy.Name = "LinkCopy"
        Me.LinkCopy.Size = New System.Drawing.Size(51, 12)
        Me.LinkCopy.TabIndex = 14
        Me.LinkCopy.TabStop = True
        Me.LinkCopy.Text = "コピーする"
        '
        'LinkRename
        '
        Me.LinkRename.AutoSize = True
        Me.LinkRename.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LinkRename.Location = New System.Drawing.Point(464, 124)
        Me.LinkRename.Name = "LinkRename"
        Me.LinkRename.Size = New System.Drawing.Size(81, 12)
        Me.LinkRename.TabIndex = 17
        Me.LinkRename.TabStop = True
        Me.LinkRename.Text = "名前を変更する"
        '
        'TabPageDocs
        '
        Me.TabPageDocs.Controls.Add(Me.GroupBox3)
        Me.TabPageDocs.Controls.Add(Me.GroupBox2)
        Me.TabPageDocs.Location = New System.Drawing.Point(4, 21)
        Me.TabPageDocs.Name = "TabPageDocs"
        Me.TabPageDocs.Size = New System.Drawing.Size(576, 379)
        Me.TabPageDocs.TabIndex = 6
        Me.TabPageDocs.Text = "例題と構造計算書例"
        Me.TabPageDocs.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.LinkOpenS)
        Me.GroupBox3.Controls.Add(Me.LinkOpenRC)
        Me.GroupBox3.Controls.Add(Me.LinkDocRC)
        Me.GroupBox3.Controls.Add(Me.LinkDocS)
        Me.GroupBox3.Location = New System.Drawing.Point(12, 72)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(248, 124)
        Me.GroupBox3.TabIndex = 5
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "構造計算書例"
        '
        'LinkOpenS
        '
        Me.LinkOpenS.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LinkOpenS.ImageIndex = 4
        Me.LinkOpenS.ImageList = Me.ImgTool
        Me.LinkOpenS.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LinkOpenS.Location = New System.Drawing.Point(12, 96)
        Me.LinkOpenS.Name = "LinkOpenS"
        Me.LinkOpenS.Size = New System.Drawing.Size(140, 20)
        Me.LinkOpenS.TabIndex = 3
        Me.LinkOpenS.TabStop = True
        Me.LinkOpenS.Text = "S造建物のデータを開く"
        '
        'LinkOpenRC
        '
        Me.LinkOpenRC.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LinkOpenRC.ImageIndex = 4
        Me.LinkOpenRC.ImageList = Me.ImgTool
        Me.LinkOpenRC.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LinkOpenRC.Location = New System.Drawing.Point(12, 72)
        Me.LinkOpenRC.Name = "LinkOpenRC"
        Me.LinkOpenRC.Size = New System.Drawing.Size(148, 20)
        Me.LinkOpenRC.TabIndex = 2
        Me.LinkOpenRC.TabStop = True
        Me.LinkOpenRC.Text = "RC造建物のデータを開く"
        '
        'LinkDocRC
        '
        Me.LinkDocRC.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LinkDocRC.ImageIndex = 11
        Me.LinkDocRC.ImageList = Me.ImgTool
        Me.LinkDocRC.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LinkDocRC.Location = New System.Drawing.Point(12, 20)
        Me.LinkDocRC.Name = "LinkDocRC"
        Me.LinkDocRC.Size = New System.Drawing.Size(220, 20)
        Me.LinkDocRC.TabIndex = 0
        Me.LinkDocRC.TabStop = True
        Me.LinkDocRC.Text = "RC造建物の構造計算書を見る （PDF）"
        '
        'LinkDocS
        '
        Me.LinkDocS.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LinkDocS.ImageIndex = 11
        Me.LinkDocS.ImageList = Me.ImgTool
        Me.LinkDocS.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LinkDocS.Location = New System.Drawing.Point(12, 44)
        Me.LinkDocS.Name = "LinkDocS"
        Me.LinkDocS.Size = New System.Drawing.Size(212, 20)
        Me.LinkDocS.TabIndex = 1
        Me.LinkDocS.TabStop = True
        Me.LinkDocS.Text = "S造建物の構造計算書を見る （PDF）"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.LinkTutrial)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(248, 48)
        Me.GroupBox2.TabIndex = 4
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "操作演習のための例題"
        '
        'LinkTutrial
        '
        Me.LinkTutrial.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LinkTutrial.ImageIndex = 9
        Me.LinkTutrial.ImageList = Me.ImgTool
        Me.LinkTutrial.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LinkTutrial.Location = New System.Drawing.Point(12, 16)
        Me.LinkTutrial.Name = "LinkTutrial"
        Me.LinkTutrial.Size = New System.Drawing.Size(168, 24)
        Me.LinkTutrial.TabIndex = 0
        Me.LinkTutrial.TabStop = True
        Me.LinkTutrial.Text = "例題の説明書を見る （PDF）"
        '
        'TabPageInfo
        '
        Me.TabPageInfo.Controls.Add(Me.GroupBox10)
        Me.TabPageInfo.Controls.Add(Me.GroupBox6)
        Me.TabPageInfo.Controls.Add(Me.GroupBox5)
        Me.TabPageInfo.Controls.Add(Me.GroupBox4)
        Me.TabPageInfo.Controls.Add(Me.Label4)
        Me.TabPageInfo.Controls.Add(Me.Label1)
        Me.TabPageInfo.Location = New System.Drawing.Point(4, 21)
        Me.TabPageInfo.Name = "TabPageInfo"
        Me.TabPageInfo.Size = New System.Drawing.Size(576, 379)
        Me.TabPageInfo.TabIndex = 4
        Me.TabPageInfo.Text = "各種情報"
        Me.TabPageInfo.UseVisualStyleBackColor = True
        '
        'GroupBox10
        '
        Me.GroupBox10.Controls.Add(Me.LabelVerBEW)
        Me.GroupBox10.Controls.Add(Me.LabelVerBE)
        Me.GroupBox10.Controls.Add(Me.Label6)
        Me.GroupBox10.Controls.Add(Me.Label3)
        Me.GroupBox10.Location = New System.Drawing.Point(12, 156)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(212, 64)
        Me.GroupBox10.TabIndex = 26
        Me.GroupBox10.TabStop = False
        Me.GroupBox10.Text = "プログラムのバージョン"
        '
        'LabelVerBEW
        '
        Me.LabelVerBEW.AutoSize = True
        Me.LabelVerBEW.ForeColor = System.Drawing.Color.Green
        Me.LabelVerBEW.Location = New System.Drawing.Point(124, 40)
        Me.LabelVerBEW.Name = "LabelVerBEW"
        Me.LabelVerBEW.Size = New System.Drawing.Size(11, 12)
        Me.LabelVerBEW.TabIndex = 5
        Me.LabelVerBEW.Text = "-"
        '
        'LabelVerBE
        '
        Me.LabelVerBE.AutoSize = True
        Me.LabelVerBE.ForeColor = System.Drawing.Color.Green
        Me.LabelVerBE.Location = New System.Drawing.Point(124, 20)
        Me.LabelVerBE.Name = "LabelVerBE"
        Me.LabelVerBE.Size = New System.Drawing.Size(11, 12)
        Me.LabelVerBE.TabIndex = 3
        Me.LabelVerBE.Text = "-"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(12, 40)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(95, 12)
        Me.Label6.TabIndex = 1
        Me.Label6.Text = "Building Editor/W"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 20)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(80, 12)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Building Editor"
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.LinkNintei)
        Me.GroupBox6.Controls.Add(Me.LinkHyoka)
        Me.GroupBox6.Location = New System.Drawing.Point(336, 20)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(212, 68)
        Me.GroupBox6.TabIndex = 22
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "大臣認定書・性能評価書 （PDF）"
        Me.GroupBox6.Visible = False
        '
        'LinkNintei
        '
        Me.LinkNintei.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LinkNintei.ImageIndex = 9
        Me.LinkNintei.ImageList = Me.ImgTool
        Me.LinkNintei.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LinkNintei.Location = New System.Drawing.Point(12, 16)
        Me.LinkNintei.Name = "LinkNintei"
        Me.LinkNintei.Size = New System.Drawing.Size(120, 24)
        Me.LinkNintei.TabIndex = 0
        Me.LinkNintei.TabStop = True
        Me.LinkNintei.Text = "大臣認定書を見る"
        '
        'LinkHyoka
        '
        Me.LinkHyoka.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LinkHyoka.ImageIndex = 9
        Me.LinkHyoka.ImageList = Me.ImgTool
        Me.LinkHyoka.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LinkHyoka.Location = New System.Drawing.Point(12, 40)
        Me.LinkHyoka.Name = "LinkHyoka"
        Me.LinkHyoka.Size = New System.Drawing.Size(120, 20)
        Me.LinkHyoka.TabIndex = 1
        Me.LinkHyoka.TabStop = True
        Me.LinkHyoka.Text = "性能評価書を見る"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.LinkHistory)
        Me.GroupBox5.Controls.Add(Me.LinkInfo)
        Me.GroupBox5.Location = New System.Drawing.Point(12, 72)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(212, 72)
        Me.GroupBox5.TabIndex = 21
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "プログラムの補足説明と更新履歴"
        '
        'LinkHistory
        '
        Me.LinkHistory.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LinkHistory.ImageIndex = 10
        Me.LinkHistory.ImageList = Me.ImgTool
        Me.LinkHistory.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LinkHistory.Location = New System.Drawing.Point(12, 40)
        Me.LinkHistory.Name = "LinkHistory"
        Me.LinkHistory.Size = New System.Drawing.Size(104, 24)
        Me.LinkHistory.TabIndex = 13
        Me.LinkHistory.TabStop = True
        Me.LinkHistory.Text = "更新履歴を見る"
        '
        'LinkInfo
        '
        Me.LinkInfo.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LinkInfo.ImageIndex = 10
        Me.LinkInfo.ImageList = Me.ImgTool
        Me.LinkInfo.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LinkInfo.Location = New System.Drawing.Point(12, 16)
        Me.LinkInfo.Name = "LinkInfo"
        Me.LinkInfo.Size = New System.Drawing.Size(104, 24)
        Me.LinkInfo.TabIndex = 12
        Me.LinkInfo.TabStop = True
        Me.LinkInfo.Text = "補足説明を見る"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.LinkManual1)
        Me.GroupBox4.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(212, 48)
        Me.GroupBox4.TabIndex = 20
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "ユーザーズマニュアル"
        '
        'LinkManual1
        '
        Me.LinkManual1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LinkManual1.ImageIndex = 11
        Me.LinkManual1.ImageList = Me.ImgTool
        Me.LinkManual1.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LinkManual1.Location = New System.Drawing.Point(12, 16)
        Me.LinkManual1.Name = "LinkManual1"
        Me.LinkManual1.Size = New System.Drawing.Size(144, 24)
        Me.LinkManual1.TabIndex = 18
        Me.LinkManual1.TabStop = True
        Me.LinkManual1.Text = "マニュアルを見る （PDF） "
        '
        'Label4
        '
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label4.Location = New System.Drawing.Point(424, 348)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(144, 20)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "2007-12 [株] SampleVendor"
        '
        'Label1
        '
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label1.ImageIndex = 8
        Me.Label1.ImageList = Me.ImgTool
        Me.Label1.Location = New System.Drawing.Point(356, 344)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(72, 20)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "Copyright"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LinkUpdate
        '
        Me.LinkUpdate.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LinkUpdate.ImageIndex = 13
        Me.LinkUpdate.ImageList = Me.ImgTool
        Me.LinkUpdate.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LinkUpdate.Location = New System.Drawing.Point(24, 416)
        Me.LinkUpdate.Name = "LinkUpdate"
        Me.LinkUpdate.Size = New System.Drawing.Size(104, 24)
        Me.LinkUpdate.TabIndex = 1
        Me.LinkUpdate.TabStop = True
        Me.LinkUpdate.Text = "プログラムの更新"
        '
        'FolderBrowserDialog1
        '
        Me.FolderBrowserDialog1.ShowNewFolderButton = False
        '
        'LinkHelp
        '
        Me.LinkHelp.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LinkHelp.ImageIndex = 12
        Me.LinkHelp.ImageList = Me.ImgTool
        Me.LinkHelp.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LinkHelp.Location = New System.Drawing.Point(136, 416)
        Me.LinkHelp.Name = "LinkHelp"
        Me.LinkHelp.Size = New System.Drawing.Size(56, 24)
        Me.LinkHelp.TabIndex = 2
        Me.LinkHelp.TabStop = True
        Me.LinkHelp.Text = "ヘルプ"
        '
        'LinkClose
        '
        Me.LinkClose.AutoSize = True
        Me.LinkClose.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LinkClose.Location = New System.Drawing.Point(544, 424)
        Me.LinkClose.Name = "LinkClose"
        Me.LinkClose.Size = New System.Drawing.Size(35, 12)
        Me.LinkClose.TabIndex = 3
        Me.LinkClose.TabStop = True
        Me.LinkClose.Text = "閉じる"
        '
        'frmMain
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 12)
        Me.ClientSize = New System.Drawing.Size(599, 448)
        Me.Controls.Add(Me.LinkUpdate)
        Me.Controls.Add(Me.LinkClose)
        Me.Controls.Add(Me.LinkHelp)
        Me.Controls.Add(Me.TabControl1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Building Editor Ver.5.1"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPageProgram.ResumeLayout(False)
        Me.TabPageProgram.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPageEx.ResumeLayout(False)
        Me.TabPageEx.PerformLayout()
        Me.TabPageDocs.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.TabPageInfo.ResumeLayout(False)
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox10.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

#End Region

End Class
