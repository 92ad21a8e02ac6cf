<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FM_Main
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    ' IconImageList の、キー付きの 10 枚の後に続くイメージ
    Public Const ICON_PDF As Integer = 10
    Public Const ICON_ZIP As Integer = 11
    Public Const ICON_WORDSEARCH As Integer = 12

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FM_Main))
        StatusStrip1 = New System.Windows.Forms.StatusStrip()
        ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        ToolStripStatusLabel2 = New System.Windows.Forms.ToolStripStatusLabel()
        ToolStripStatusLabel3 = New System.Windows.Forms.ToolStripStatusLabel()
        ProgressBar_Ivent = New System.Windows.Forms.ToolStripProgressBar()
        Panel2 = New System.Windows.Forms.Panel()
        pList = New System.Windows.Forms.Panel()
        ListView1 = New System.Windows.Forms.ListView()
        P_ListButton = New System.Windows.Forms.Panel()
        NoClearPanel = New System.Windows.Forms.Panel()
        BtnProcessCancel = New System.Windows.Forms.Button()
        BTN_CheckOnOff = New System.Windows.Forms.Button()
        BTN_SelClear = New System.Windows.Forms.Button()
        BTN_Sync = New System.Windows.Forms.Button()
        BTN_Clear = New System.Windows.Forms.Button()
        Panel1 = New System.Windows.Forms.Panel()
        PWord = New System.Windows.Forms.Panel()
        btnWordSearch = New System.Windows.Forms.Button()
        TBSearchWord = New System.Windows.Forms.TextBox()
        btnWordSearchSetting = New System.Windows.Forms.Button()
        btnMyNumber = New System.Windows.Forms.Button()
        P_Button = New System.Windows.Forms.Panel()
        BtnRegPassword = New System.Windows.Forms.Button()
        CbDispPass = New System.Windows.Forms.CheckBox()
        btnUpdate = New System.Windows.Forms.Button()
        LBLPassWord2 = New System.Windows.Forms.Label()
        TBPassWord2 = New System.Windows.Forms.TextBox()
        BtnClearPassword = New System.Windows.Forms.Button()
        LBLPassWord = New System.Windows.Forms.Label()
        TBPassWord = New System.Windows.Forms.TextBox()
        PTopNew = New System.Windows.Forms.Panel()
        Label2 = New System.Windows.Forms.Label()
        NoPermitPanel = New TRPanel.ClearPanel()
        IBTN_Edition = New VbPowerPack.ImageButton()
        Label1 = New System.Windows.Forms.Label()
        IBTN_Title = New VbPowerPack.ImageButton()
        IBTN_VerNo = New VbPowerPack.ImageButton()
        IBTN_VerTitle = New VbPowerPack.ImageButton()
        ListViewContextMenu = New System.Windows.Forms.ContextMenuStrip(components)
        開くToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        IconImageList = New System.Windows.Forms.ImageList(components)
        Timer1 = New System.Windows.Forms.Timer(components)
        BackgroundWorker1 = New System.ComponentModel.BackgroundWorker()
        ToolTip1 = New System.Windows.Forms.ToolTip(components)
        MenuStrip1 = New System.Windows.Forms.MenuStrip()
        ファイルFToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        終了XToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        機能FToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        パスワード登録DToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        パスワード抹消DToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        MItem_CheckBefore = New System.Windows.Forms.ToolStripMenuItem()
        ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        文字列検索TToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        文字列検索設定WToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        マイナンバーチェックMToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        MItem_EraseListAll = New System.Windows.Forms.ToolStripMenuItem()
        MItem_SelClear = New System.Windows.Forms.ToolStripMenuItem()
        MItem_SyncList = New System.Windows.Forms.ToolStripMenuItem()
        ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        実行ログ表示LToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        ツールTToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        コンテキストメニュー追加AToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        コンテキストメニュー解除DToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        設定ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        compatibilityChk = New System.Windows.Forms.ToolStripMenuItem()
        ヘルプHToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        目次CAdobeReader必要ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        ToolStripMenuItemSW = New System.Windows.Forms.ToolStripMenuItem()
        バージョン情報AToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Timer2 = New System.Windows.Forms.Timer(components)
        PageSetupDialog1 = New System.Windows.Forms.PageSetupDialog()
        StatusStrip1.SuspendLayout()
        Panel2.SuspendLayout()
        pList.SuspendLayout()
        P_ListButton.SuspendLayout()
        NoClearPanel.SuspendLayout()
        Panel1.SuspendLayout()
        PWord.SuspendLayout()
        P_Button.SuspendLayout()
        PTopNew.SuspendLayout()
        ListViewContextMenu.SuspendLayout()
        MenuStrip1.SuspendLayout()
        SuspendLayout()
        ' 
        ' StatusStrip1
        ' 
        StatusStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {ToolStripStatusLabel1, ToolStripStatusLabel2, ToolStripStatusLabel3, ProgressBar_Ivent})
        resources.ApplyResources(StatusStrip1, "StatusStrip1")
        StatusStrip1.Name = "StatusStrip1"
        StatusStrip1.ShowItemToolTips = True
        ' 
        ' ToolStripStatusLabel1
        ' 
        ToolStripStatusLabel1.AutoToolTip = True
        ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        resources.ApplyResources(ToolStripStatusLabel1, "ToolStripStatusLabel1")
        ' 
        ' ToolStripStatusLabel2
        ' 
        ToolStripStatusLabel2.AutoToolTip = True
        ToolStripStatusLabel2.Name = "ToolStripStatusLabel2"
        resources.ApplyResources(ToolStripStatusLabel2, "ToolStripStatusLabel2")
        ' 
        ' ToolStripStatusLabel3
        ' 
        ToolStripStatusLabel3.AutoToolTip = True
        ToolStripStatusLabel3.Name = "ToolStripStatusLabel3"
        resources.ApplyResources(ToolStripStatusLabel3, "ToolStripStatusLabel3")
        ToolStripStatusLabel3.Spring = True
        ' 
        ' ProgressBar_Ivent
        ' 
        ProgressBar_Ivent.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        ProgressBar_Ivent.AutoToolTip = True
        ProgressBar_Ivent.Name = "ProgressBar_Ivent"
        resources.ApplyResources(ProgressBar_Ivent, "ProgressBar_Ivent")
        ' 
        ' Panel2
        ' 
        Panel2.Controls.Add(pList)
        Panel2.Controls.Add(Panel1)
        Panel2.Controls.Add(PTopNew)
        resources.ApplyResources(Panel2, "Panel2")
        Panel2.Name = "Panel2"
        ' 
        ' pList
        ' 
        pList.Controls.Add(ListView1)
        pList.Controls.Add(P_ListButton)
        resources.ApplyResources(pList, "pList")
        pList.Name = "pList"
        ' 
        ' ListView1
        ' 
        resources.ApplyResources(ListView1, "ListView1")
        ListView1.AllowDrop = True
        ListView1.BackColor = System.Drawing.Color.White
        ListView1.CheckBoxes = True
        ListView1.ForeColor = System.Drawing.SystemColors.Highlight
        ListView1.GridLines = True
        ListView1.HideSelection = False
        ListView1.MultiSelect = False
        ListView1.Name = "ListView1"
        ListView1.OwnerDraw = True
        ListView1.Sorting = System.Windows.Forms.SortOrder.Ascending
        ToolTip1.SetToolTip(ListView1, resources.GetString("ListView1.ToolTip"))
        ListView1.UseCompatibleStateImageBehavior = False
        ListView1.View = System.Windows.Forms.View.Details
        ' 
        ' P_ListButton
        ' 
        P_ListButton.Controls.Add(NoClearPanel)
        P_ListButton.Controls.Add(BTN_CheckOnOff)
        P_ListButton.Controls.Add(BTN_SelClear)
        P_ListButton.Controls.Add(BTN_Sync)
        P_ListButton.Controls.Add(BTN_Clear)
        resources.ApplyResources(P_ListButton, "P_ListButton")
        P_ListButton.Name = "P_ListButton"
        ' 
        ' NoClearPanel
        ' 
        resources.ApplyResources(NoClearPanel, "NoClearPanel")
        NoClearPanel.BackColor = System.Drawing.SystemColors.Control
        NoClearPanel.Controls.Add(BtnProcessCancel)
        NoClearPanel.Cursor = System.Windows.Forms.Cursors.Default
        NoClearPanel.Name = "NoClearPanel"
        ' 
        ' BtnProcessCancel
        ' 
        resources.ApplyResources(BtnProcessCancel, "BtnProcessCancel")
        BtnProcessCancel.BackColor = System.Drawing.SystemColors.Control
        BtnProcessCancel.Cursor = System.Windows.Forms.Cursors.Default
        BtnProcessCancel.Name = "BtnProcessCancel"
        BtnProcessCancel.UseVisualStyleBackColor = True
        ' 
        ' BTN_CheckOnOff
        ' 
        resources.ApplyResources(BTN_CheckOnOff, "BTN_CheckOnOff")
        BTN_CheckOnOff.Name = "BTN_CheckOnOff"
        BTN_CheckOnOff.UseVisualStyleBackColor = True
        ' 
        ' BTN_SelClear
        ' 
        resources.ApplyResources(BTN_SelClear, "BTN_SelClear")
        BTN_SelClear.Name = "BTN_SelClear"
        BTN_SelClear.UseVisualStyleBackColor = True
        ' 
        ' BTN_Sync
        ' 
        resources.ApplyResources(BTN_Sync, "BTN_Sync")
        BTN_Sync.Name = "BTN_Sync"
        BTN_Sync.UseVisualStyleBackColor = True
        ' 
        ' BTN_Clear
        ' 
        resources.ApplyResources(BTN_Clear, "BTN_Clear")
        BTN_Clear.Name = "BTN_Clear"
        BTN_Clear.UseVisualStyleBackColor = True
        ' 
        ' Panel1
        ' 
        Panel1.Controls.Add(PWord)
        Panel1.Controls.Add(P_Button)
        resources.ApplyResources(Panel1, "Panel1")
        Panel1.Name = "Panel1"
        ' 
        ' PWord
        ' 
        PWord.BackColor = System.Drawing.Color.FromArgb(CByte(255), CByte(224), CByte(192))
        PWord.Controls.Add(btnWordSearch)
        PWord.Controls.Add(TBSearchWord)
        PWord.Controls.Add(btnWordSearchSetting)
        PWord.Controls.Add(btnMyNumber)
        resources.ApplyResources(PWord, "PWord")
        PWord.Name = "PWord"
        PWord.TabStop = True
        ' 
        ' btnWordSearch
        ' 
        resources.ApplyResources(btnWordSearch, "btnWordSearch")
        btnWordSearch.Name = "btnWordSearch"
        btnWordSearch.UseVisualStyleBackColor = True
        ' 
        ' TBSearchWord
        ' 
        TBSearchWord.HideSelection = False
        resources.ApplyResources(TBSearchWord, "TBSearchWord")
        TBSearchWord.Name = "TBSearchWord"
        TBSearchWord.ShortcutsEnabled = False
        ' 
        ' btnWordSearchSetting
        ' 
        resources.ApplyResources(btnWordSearchSetting, "btnWordSearchSetting")
        btnWordSearchSetting.Name = "btnWordSearchSetting"
        btnWordSearchSetting.UseVisualStyleBackColor = True
        ' 
        ' btnMyNumber
        ' 
        resources.ApplyResources(btnMyNumber, "btnMyNumber")
        btnMyNumber.Name = "btnMyNumber"
        btnMyNumber.UseVisualStyleBackColor = True
        ' 
        ' P_Button
        ' 
        P_Button.BackColor = System.Drawing.Color.FromArgb(CByte(192), CByte(192), CByte(255))
        P_Button.Controls.Add(BtnRegPassword)
        P_Button.Controls.Add(CbDispPass)
        P_Button.Controls.Add(btnUpdate)
        P_Button.Controls.Add(LBLPassWord2)
        P_Button.Controls.Add(TBPassWord2)
        P_Button.Controls.Add(BtnClearPassword)
        P_Button.Controls.Add(LBLPassWord)
        P_Button.Controls.Add(TBPassWord)
        resources.ApplyResources(P_Button, "P_Button")
        P_Button.Name = "P_Button"
        P_Button.TabStop = True
        ' 
        ' BtnRegPassword
        ' 
        resources.ApplyResources(BtnRegPassword, "BtnRegPassword")
        BtnRegPassword.Name = "BtnRegPassword"
        BtnRegPassword.UseVisualStyleBackColor = True
        ' 
        ' CbDispPass
        ' 
        CbDispPass.Checked = True
        CbDispPass.CheckState = System.Windows.Forms.CheckState.Checked
        resources.ApplyResources(CbDispPass, "CbDispPass")
        CbDispPass.Name = "CbDispPass"
        CbDispPass.UseVisualStyleBackColor = True
        ' 
        ' btnUpdate
        ' 
        resources.ApplyResources(btnUpdate, "btnUpdate")
        btnUpdate.Name = "btnUpdate"
        btnUpdate.UseVisualStyleBackColor = True
        ' 
        ' LBLPassWord2
        ' 
        resources.ApplyResources(LBLPassWord2, "LBLPassWord2")
        LBLPassWord2.Name = "LBLPassWord2"
        ' 
        ' TBPassWord2
        ' 
        TBPassWord2.HideSelection = False
        resources.ApplyResources(TBPassWord2, "TBPassWord2")
        TBPassWord2.Name = "TBPassWord2"
        TBPassWord2.ShortcutsEnabled = False
        ' 
        ' BtnClearPassword
        ' 
        resources.ApplyResources(BtnClearPassword, "BtnClearPassword")
        BtnClearPassword.Name = "BtnClearPassword"
        BtnClearPassword.UseVisualStyleBackColor = True
        ' 
        ' LBLPassWord
        ' 
        resources.ApplyResources(LBLPassWord, "LBLPassWord")
        LBLPassWord.Name = "LBLPassWord"
        ' 
        ' TBPassWord
        ' 
        TBPassWord.HideSelection = False
        resources.ApplyResources(TBPassWord, "TBPassWord")
        TBPassWord.Name = "TBPassWord"
        TBPassWord.ShortcutsEnabled = False
        ' 
        ' PTopNew
        ' 
        PTopNew.BackColor = System.Drawing.SystemColors.HotTrack
        PTopNew.Controls.Add(Label2)
        PTopNew.Controls.Add(NoPermitPanel)
        PTopNew.Controls.Add(IBTN_Edition)
        PTopNew.Controls.Add(Label1)
        PTopNew.Controls.Add(IBTN_Title)
        PTopNew.Controls.Add(IBTN_VerNo)
        PTopNew.Controls.Add(IBTN_VerTitle)
        resources.ApplyResources(PTopNew, "PTopNew")
        PTopNew.Name = "PTopNew"
        ' 
        ' Label2
        ' 
        resources.ApplyResources(Label2, "Label2")
        Label2.BackColor = System.Drawing.SystemColors.HotTrack
        Label2.ForeColor = System.Drawing.Color.White
        Label2.Name = "Label2"
        ' 
        ' NoPermitPanel
        ' 
        NoPermitPanel.BackColor = System.Drawing.Color.Transparent
        NoPermitPanel.Cursor = System.Windows.Forms.Cursors.WaitCursor
        resources.ApplyResources(NoPermitPanel, "NoPermitPanel")
        NoPermitPanel.Name = "NoPermitPanel"
        NoPermitPanel.Opacity = 100
        ' 
        ' IBTN_Edition
        ' 
        IBTN_Edition.BackColor = System.Drawing.Color.Transparent
        IBTN_Edition.Cursor = System.Windows.Forms.Cursors.Default
        resources.ApplyResources(IBTN_Edition, "IBTN_Edition")
        IBTN_Edition.ForeColor = System.Drawing.Color.Yellow
        IBTN_Edition.Name = "IBTN_Edition"
        IBTN_Edition.TabStop = False
        ' 
        ' Label1
        ' 
        resources.ApplyResources(Label1, "Label1")
        Label1.BackColor = System.Drawing.SystemColors.HotTrack
        Label1.ForeColor = System.Drawing.Color.White
        Label1.Name = "Label1"
        ' 
        ' IBTN_Title
        ' 
        IBTN_Title.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(IBTN_Title, "IBTN_Title")
        IBTN_Title.ForeColor = System.Drawing.Color.White
        IBTN_Title.Name = "IBTN_Title"
        IBTN_Title.TabStop = False
        ' 
        ' IBTN_VerNo
        ' 
        IBTN_VerNo.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(IBTN_VerNo, "IBTN_VerNo")
        IBTN_VerNo.ForeColor = System.Drawing.Color.Yellow
        IBTN_VerNo.Name = "IBTN_VerNo"
        IBTN_VerNo.TabStop = False
        ' 
        ' IBTN_VerTitle
        ' 
        IBTN_VerTitle.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(IBTN_VerTitle, "IBTN_VerTitle")
        IBTN_VerTitle.ForeColor = System.Drawing.Color.Yellow
        IBTN_VerTitle.Name = "IBTN_VerTitle"
        IBTN_VerTitle.TabStop = False
        ' 
        ' ListViewContextMenu
        ' 
        ListViewContextMenu.ImageScalingSize = New System.Drawing.Size(24, 24)
        ListViewContextMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {開くToolStripMenuItem})
        ListViewContextMenu.Name = "ContextMenuStrip1"
        resources.ApplyResources(ListViewContextMenu, "ListViewContextMenu")
        ' 
        ' 開くToolStripMenuItem
        ' 
        開くToolStripMenuItem.Name = "開くToolStripMenuItem"
        resources.ApplyResources(開くToolStripMenuItem, "開くToolStripMenuItem")
        ' 
        ' IconImageList
        ' 
        IconImageList.ImageStream = CType(resources.GetObject("IconImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        IconImageList.TransparentColor = System.Drawing.Color.Transparent
        IconImageList.Images.SetKeyName(0, "word")
        IconImageList.Images.SetKeyName(1, "excel")
        IconImageList.Images.SetKeyName(2, "ppt")
        IconImageList.Images.SetKeyName(3, "pub")
        IconImageList.Images.SetKeyName(4, "visio")
        IconImageList.Images.SetKeyName(5, "mi")
        IconImageList.Images.SetKeyName(6, "passmi")
        IconImageList.Images.SetKeyName(7, "passok")
        IconImageList.Images.SetKeyName(8, "passta")
        IconImageList.Images.SetKeyName(9, "mynumber")
        IconImageList.Images.SetKeyName(ICON_PDF, "pdf")
        IconImageList.Images.SetKeyName(ICON_ZIP, "zip")
        IconImageList.Images.SetKeyName(ICON_WORDSEARCH, "")
        ' 
        ' Timer1
        ' 
        Timer1.Interval = 1000
        ' 
        ' BackgroundWorker1
        ' 
        BackgroundWorker1.WorkerReportsProgress = True
        BackgroundWorker1.WorkerSupportsCancellation = True
        ' 
        ' ToolTip1
        ' 
        ToolTip1.ShowAlways = True
        ' 
        ' MenuStrip1
        ' 
        MenuStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {ファイルFToolStripMenuItem, 機能FToolStripMenuItem, ツールTToolStripMenuItem, 設定ToolStripMenuItem, ヘルプHToolStripMenuItem})
        resources.ApplyResources(MenuStrip1, "MenuStrip1")
        MenuStrip1.Name = "MenuStrip1"
        ' 
        ' ファイルFToolStripMenuItem
        ' 
        ファイルFToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {終了XToolStripMenuItem})
        ファイルFToolStripMenuItem.Name = "ファイルFToolStripMenuItem"
        resources.ApplyResources(ファイルFToolStripMenuItem, "ファイルFToolStripMenuItem")
        ' 
        ' 終了XToolStripMenuItem
        ' 
        終了XToolStripMenuItem.Name = "終了XToolStripMenuItem"
        resources.ApplyResources(終了XToolStripMenuItem, "終了XToolStripMenuItem")
        ' 
        ' 機能FToolStripMenuItem
        ' 
        機能FToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {パスワード登録DToolStripMenuItem, パスワード抹消DToolStripMenuItem, MItem_CheckBefore, ToolStripSeparator1, 文字列検索TToolStripMenuItem, 文字列検索設定WToolStripMenuItem, マイナンバーチェックMToolStripMenuItem, ToolStripMenuItem1, MItem_EraseListAll, MItem_SelClear, MItem_SyncList, ToolStripSeparator2, 実行ログ表示LToolStripMenuItem})
        機能FToolStripMenuItem.Name = "機能FToolStripMenuItem"
        resources.ApplyResources(機能FToolStripMenuItem, "機能FToolStripMenuItem")
        ' 
        ' パスワード登録DToolStripMenuItem
        ' 
        パスワード登録DToolStripMenuItem.Name = "パスワード登録DToolStripMenuItem"
        resources.ApplyResources(パスワード登録DToolStripMenuItem, "パスワード登録DToolStripMenuItem")
        ' 
        ' パスワード抹消DToolStripMenuItem
        ' 
        パスワード抹消DToolStripMenuItem.Name = "パスワード抹消DToolStripMenuItem"
        resources.ApplyResources(パスワード抹消DToolStripMenuItem, "パスワード抹消DToolStripMenuItem")
        ' 
        ' MItem_CheckBefore
        ' 
        MItem_CheckBefore.Name = "MItem_CheckBefore"
        resources.ApplyResources(MItem_CheckBefore, "MItem_CheckBefore")
        ' 
        ' ToolStripSeparator1
        ' 
        ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(ToolStripSeparator1, "ToolStripSeparator1")
        ' 
        ' 文字列検索TToolStripMenuItem
        ' 
        文字列検索TToolStripMenuItem.Name = "文字列検索TToolStripMenuItem"
        resources.ApplyResources(文字列検索TToolStripMenuItem, "文字列検索TToolStripMenuItem")
        ' 
        ' 文字列検索設定WToolStripMenuItem
        ' 
        文字列検索設定WToolStripMenuItem.Name = "文字列検索設定WToolStripMenuItem"
        resources.ApplyResources(文字列検索設定WToolStripMenuItem, "文字列検索設定WToolStripMenuItem")
        ' 
        ' マイナンバーチェックMToolStripMenuItem
        ' 
        マイナンバーチェックMToolStripMenuItem.Name = "マイナンバーチェックMToolStripMenuItem"
        resources.ApplyResources(マイナンバーチェックMToolStripMenuItem, "マイナンバーチェックMToolStripMenuItem")
        ' 
        ' ToolStripMenuItem1
        ' 
        ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        resources.ApplyResources(ToolStripMenuItem1, "ToolStripMenuItem1")
        ' 
        ' MItem_EraseListAll
        ' 
        MItem_EraseListAll.Name = "MItem_EraseListAll"
        resources.ApplyResources(MItem_EraseListAll, "MItem_EraseListAll")
        ' 
        ' MItem_SelClear
        ' 
        MItem_SelClear.Name = "MItem_SelClear"
        resources.ApplyResources(MItem_SelClear, "MItem_SelClear")
        ' 
        ' MItem_SyncList
        ' 
        MItem_SyncList.Name = "MItem_SyncList"
        resources.ApplyResources(MItem_SyncList, "MItem_SyncList")
        ' 
        ' ToolStripSeparator2
        ' 
        ToolStripSeparator2.Name = "ToolStripSeparator2"
        resources.ApplyResources(ToolStripSeparator2, "ToolStripSeparator2")
        ' 
        ' 実行ログ表示LToolStripMenuItem
        ' 
        実行ログ表示LToolStripMenuItem.Name = "実行ログ表示LToolStripMenuItem"
        resources.ApplyResources(実行ログ表示LToolStripMenuItem, "実行ログ表示LToolStripMenuItem")
        ' 
        ' ツールTToolStripMenuItem
        ' 
        ツールTToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {コンテキストメニュー追加AToolStripMenuItem, コンテキストメニュー解除DToolStripMenuItem})
        ツールTToolStripMenuItem.Name = "ツールTToolStripMenuItem"
        resources.ApplyResources(ツールTToolStripMenuItem, "ツールTToolStripMenuItem")
        ' 
        ' コンテキストメニュー追加AToolStripMenuItem
        ' 
        コンテキストメニュー追加AToolStripMenuItem.Name = "コンテキストメニュー追加AToolStripMenuItem"
        resources.ApplyResources(コンテキストメニュー追加AToolStripMenuItem, "コンテキストメニュー追加AToolStripMenuItem")
        ' 
        ' コンテキストメニュー解除DToolStripMenuItem
        ' 
        コンテキストメニュー解除DToolStripMenuItem.Name = "コンテキストメニュー解除DToolStripMenuItem"
        resources.ApplyResources(コンテキストメニュー解除DToolStripMenuItem, "コンテキストメニュー解除DToolStripMenuItem")
        ' 
        ' 設定ToolStripMenuItem
        ' 
        設定ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {compatibilityChk})
        設定ToolStripMenuItem.Name = "設定ToolStripMenuItem"
        resources.ApplyResources(設定ToolStripMenuItem, "設定ToolStripMenuItem")
        ' 
        ' compatibilityChk
        ' 
        compatibilityChk.Checked = True
        compatibilityChk.CheckState = System.Windows.Forms.CheckState.Checked
        compatibilityChk.Name = "compatibilityChk"
        resources.ApplyResources(compatibilityChk, "compatibilityChk")
        ' 
        ' ヘルプHToolStripMenuItem
        ' 
        ヘルプHToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {目次CAdobeReader必要ToolStripMenuItem, ToolStripMenuItemSW, バージョン情報AToolStripMenuItem})
        ヘルプHToolStripMenuItem.Name = "ヘルプHToolStripMenuItem"
        resources.ApplyResources(ヘルプHToolStripMenuItem, "ヘルプHToolStripMenuItem")
        ' 
        ' 目次CAdobeReader必要ToolStripMenuItem
        ' 
        目次CAdobeReader必要ToolStripMenuItem.Name = "目次CAdobeReader必要ToolStripMenuItem"
        resources.ApplyResources(目次CAdobeReader必要ToolStripMenuItem, "目次CAdobeReader必要ToolStripMenuItem")
        ' 
        ' ToolStripMenuItemSW
        ' 
        ToolStripMenuItemSW.Name = "ToolStripMenuItemSW"
        resources.ApplyResources(ToolStripMenuItemSW, "ToolStripMenuItemSW")
        ' 
        ' バージョン情報AToolStripMenuItem
        ' 
        バージョン情報AToolStripMenuItem.Name = "バージョン情報AToolStripMenuItem"
        resources.ApplyResources(バージョン情報AToolStripMenuItem, "バージョン情報AToolStripMenuItem")
        ' 
        ' Timer2
        ' 
        Timer2.Interval = 1000
        ' 
        ' FM_Main
        ' 
        resources.ApplyResources(Me, "$this")
        AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Controls.Add(Panel2)
        Controls.Add(StatusStrip1)
        Controls.Add(MenuStrip1)
        IsMdiContainer = True
        KeyPreview = True
        Name = "FM_Main"
        TransparencyKey = System.Drawing.SystemColors.Control
        StatusStrip1.ResumeLayout(False)
        StatusStrip1.PerformLayout()
        Panel2.ResumeLayout(False)
        pList.ResumeLayout(False)
        P_ListButton.ResumeLayout(False)
        NoClearPanel.ResumeLayout(False)
        Panel1.ResumeLayout(False)
        PWord.ResumeLayout(False)
        PWord.PerformLayout()
        P_Button.ResumeLayout(False)
        P_Button.PerformLayout()
        PTopNew.ResumeLayout(False)
        PTopNew.PerformLayout()
        ListViewContextMenu.ResumeLayout(False)
        MenuStrip1.ResumeLayout(False)
        MenuStrip1.PerformLayout()
        ResumeLayout(False)
        PerformLayout()
    End Sub
    Friend WithEvents StatusStrip1 As StatusStrip
    Friend WithEvents Panel2 As Panel
    Friend WithEvents pList As Panel
    Friend WithEvents BtnRegPassword As Button
    Friend WithEvents ToolStripStatusLabel1 As ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel2 As ToolStripStatusLabel
    Friend WithEvents btnUpdate As Button
    Friend WithEvents ToolStripStatusLabel3 As ToolStripStatusLabel
    Friend WithEvents ProgressBar_Ivent As ToolStripProgressBar
    Friend WithEvents P_ListButton As Panel
    Friend WithEvents NoClearPanel As Panel
    Friend WithEvents BTN_CheckOnOff As Button
    Friend WithEvents BTN_SelClear As Button
    Friend WithEvents BTN_Sync As Button
    Friend WithEvents BTN_Clear As Button
    Friend WithEvents Panel1 As Panel
    Friend WithEvents PWord As Panel
    Friend WithEvents btnWordSearch As Button
    Friend WithEvents TBSearchWord As TextBox
    Friend WithEvents btnWordSearchSetting As Button
    Friend WithEvents btnMyNumber As Button
    Friend WithEvents P_Button As Panel
    Friend WithEvents CbDispPass As CheckBox
    Friend WithEvents LBLPassWord2 As Label
    Friend WithEvents TBPassWord2 As TextBox
    Friend WithEvents BtnClearPassword As Button
    Friend WithEvents LBLPassWord As Label
    Friend WithEvents TBPassWord As TextBox
    Friend WithEvents PTopNew As Panel
    Friend WithEvents Label2 As Label
    Friend WithEvents IBTN_Edition As VbPowerPack.ImageButton
    Friend WithEvents Label1 As Label
    Friend WithEvents IBTN_Title As VbPowerPack.ImageButton
    Friend WithEvents IBTN_VerNo As VbPowerPack.ImageButton
    Friend WithEvents IBTN_VerTitle As VbPowerPack.ImageButton
    Friend WithEvents ListViewContextMenu As ContextMenuStrip
    Friend WithEvents 開くToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents IconImageList As ImageList
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents BackgroundWorker1 As System.ComponentModel.BackgroundWorker
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents MenuStrip1 As MenuStrip
    Friend WithEvents ファイルFToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents 終了XToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents 機能FToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents パスワード登録DToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents パスワード抹消DToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents MItem_CheckBefore As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents 文字列検索TToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents 文字列検索設定WToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents マイナンバーチェックMToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As ToolStripSeparator
    Friend WithEvents MItem_EraseListAll As ToolStripMenuItem
    Friend WithEvents MItem_SelClear As ToolStripMenuItem
    Friend WithEvents MItem_SyncList As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents 実行ログ表示LToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ツールTToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents コンテキストメニュー追加AToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents コンテキストメニュー解除DToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents 設定ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ヘルプHToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents 目次CAdobeReader必要ToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItemSW As ToolStripMenuItem
    Friend WithEvents バージョン情報AToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents PageSetupDialog1 As PageSetupDialog
End Class
