Partial Class ExcelJSV82007Ribon
    Inherits Microsoft.Office.Tools.Ribbon.OfficeRibbon

    'コンポーネント デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        MyClass.New()

        'Windows.Forms クラス コンポーネント デザイナのサポートに必要です。
        If (container IsNot Nothing) Then
            container.Add(Me)
        End If

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()

        'この呼び出しは、コンポーネント デザイナで必要です。
        InitializeComponent()

    End Sub

    'コンポーネントによってオーバーライドされたメソッドは、コンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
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

    'Windows フォーム デザイナのために必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Tab1 = New Microsoft.Office.Tools.Ribbon.RibbonTab
        Me.COMJSVRAddin = New Microsoft.Office.Tools.Ribbon.RibbonGroup
        Me.TransMethodBtn = New Microsoft.Office.Tools.Ribbon.RibbonButton
        Me.ALLTransBTN = New Microsoft.Office.Tools.Ribbon.RibbonButton
        Me.SheetTransBTN = New Microsoft.Office.Tools.Ribbon.RibbonButton
        Me.PartTransBTN = New Microsoft.Office.Tools.Ribbon.RibbonButton
        Me.EnvSettingBTN = New Microsoft.Office.Tools.Ribbon.RibbonButton
        Me.JBV6_ToolMenu = New Microsoft.Office.Tools.Ribbon.RibbonMenu
        Me.UserDicWriteBtn = New Microsoft.Office.Tools.Ribbon.RibbonButton
        Me.UserDicReadBtn = New Microsoft.Office.Tools.Ribbon.RibbonButton
        Me.Separator1 = New Microsoft.Office.Tools.Ribbon.RibbonSeparator
        Me.Menu1 = New Microsoft.Office.Tools.Ribbon.RibbonMenu
        Me.TMWriteGBBtn = New Microsoft.Office.Tools.Ribbon.RibbonButton
        Me.TMWriteB5Btn = New Microsoft.Office.Tools.Ribbon.RibbonButton
        Me.Menu2 = New Microsoft.Office.Tools.Ribbon.RibbonMenu
        Me.TMReadGBBtn = New Microsoft.Office.Tools.Ribbon.RibbonButton
        Me.TMReadB5Btn = New Microsoft.Office.Tools.Ribbon.RibbonButton
        Me.Tab1.SuspendLayout()
        Me.COMJSVRAddin.SuspendLayout()
        Me.SuspendLayout()
        '
        'Tab1
        '
        Me.Tab1.ControlId.ControlIdType = Microsoft.Office.Tools.Ribbon.RibbonControlIdType.Mso
        Me.Tab1.Groups.Add(Me.COMJSVRAddin)
        Me.Tab1.Label = "TabAddIns"
        Me.Tab1.Name = "Tab1"
        '
        'COMJSVRAddin
        '
        Me.COMJSVRAddin.Items.Add(Me.TransMethodBtn)
        Me.COMJSVRAddin.Items.Add(Me.ALLTransBTN)
        Me.COMJSVRAddin.Items.Add(Me.SheetTransBTN)
        Me.COMJSVRAddin.Items.Add(Me.PartTransBTN)
        Me.COMJSVRAddin.Items.Add(Me.EnvSettingBTN)
        Me.COMJSVRAddin.Items.Add(Me.JBV6_ToolMenu)
        Me.COMJSVRAddin.Label = "Office Biz"
        Me.COMJSVRAddin.Name = "COMJSVRAddin"
        '
        'TransMethodBtn
        '
        Me.TransMethodBtn.Label = "韓国語→日本語"
        Me.TransMethodBtn.Name = "TransMethodBtn"
        Me.TransMethodBtn.ScreenTip = "翻訳方向"
        Me.TransMethodBtn.SuperTip = "韓国語から日本語、あるいは日本語から韓国語への翻訳方向を選択します。"
        '
        'ALLTransBTN
        '
        Me.ALLTransBTN.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.ALLTransBTN.Image = My.Resources.Resources.addin_01
        Me.ALLTransBTN.Label = "ブック"
        Me.ALLTransBTN.Name = "ALLTransBTN"
        Me.ALLTransBTN.ScreenTip = "ブック翻訳"
        Me.ALLTransBTN.ShowImage = True
        Me.ALLTransBTN.SuperTip = "現在作業中のブック全体を翻訳します。"
        '
        'SheetTransBTN
        '
        Me.SheetTransBTN.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.SheetTransBTN.Image = My.Resources.Resources.addin_02
        Me.SheetTransBTN.Label = "シート"
        Me.SheetTransBTN.Name = "SheetTransBTN"
        Me.SheetTransBTN.ScreenTip = "シート翻訳"
        Me.SheetTransBTN.ShowImage = True
        Me.SheetTransBTN.SuperTip = "現在のシートを翻訳します"
        '
        'PartTransBTN
        '
        Me.PartTransBTN.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.PartTransBTN.Image = My.Resources.Resources.addin_03
        Me.PartTransBTN.Label = "範囲"
        Me.PartTransBTN.Name = "PartTransBTN"
        Me.PartTransBTN.ScreenTip = "範囲指定翻訳"
        Me.PartTransBTN.ShowImage = True
        Me.PartTransBTN.SuperTip = "選択された範囲を翻訳します"
        '
        'EnvSettingBTN
        '
        Me.EnvSettingBTN.ControlSize = Microsoft.Office.Core.RibbonControlSize.RibbonControlSizeLarge
        Me.EnvSettingBTN.Image = My.Resources.Resources.addin_04
        Me.EnvSettingBTN.Label = "設定"
        Me.EnvSettingBTN.Name = "EnvSettingBTN"
        Me.EnvSettingBTN.ScreenTip = "環境設定"
        Me.EnvSettingBTN.ShowImage = True
        Me.EnvSettingBTN.SuperTip = "翻訳環境を設定します"
        '
        'JBV6_ToolMenu
        '
        Me.JBV6_ToolMenu.Items.Add(Me.UserDicWriteBtn)
        Me.JBV6_ToolMenu.Items.Add(Me.UserDicReadBtn)
        Me.JBV6_ToolMenu.Items.Add(Me.Separator1)
        Me.JBV6_ToolMenu.Items.Add(Me.Menu1)
        Me.JBV6_ToolMenu.Items.Add(Me.Menu2)
        Me.JBV6_ToolMenu.Label = "ツール"
        Me.JBV6_ToolMenu.Name = "JBV6_ToolMenu"
        '
        'UserDicWriteBtn
        '
        Me.UserDicWriteBtn.Label = "ユーザー辞書に書き出し"
        Me.UserDicWriteBtn.Name = "UserDicWriteBtn"
        Me.UserDicWriteBtn.ShowImage = True
        '
        'UserDicReadBtn
        '
        Me.UserDicReadBtn.Label = "ユーザー辞書から読み込み"
        Me.UserDicReadBtn.Name = "UserDicReadBtn"
        Me.UserDicReadBtn.ShowImage = True
        '
        'Separator1
        '
        Me.Separator1.Name = "Separator1"
        '
        'Menu1
        '
        Me.Menu1.Items.Add(Me.TMWriteGBBtn)
        Me.Menu1.Items.Add(Me.TMWriteB5Btn)
        Me.Menu1.Label = "翻訳メモリ辞書に書き出し"
        Me.Menu1.Name = "Menu1"
        Me.Menu1.ShowImage = True
        '
        'TMWriteGBBtn
        '
        Me.TMWriteGBBtn.Label = "簡体字辞書に書き出し"
        Me.TMWriteGBBtn.Name = "TMWriteGBBtn"
        Me.TMWriteGBBtn.ShowImage = True
        '
        'TMWriteB5Btn
        '
        Me.TMWriteB5Btn.Label = "繁体字辞書に書き出し"
        Me.TMWriteB5Btn.Name = "TMWriteB5Btn"
        Me.TMWriteB5Btn.ShowImage = True
        '
        'Menu2
        '
        Me.Menu2.Items.Add(Me.TMReadGBBtn)
        Me.Menu2.Items.Add(Me.TMReadB5Btn)
        Me.Menu2.Label = "翻訳メモリ辞書から読み込み"
        Me.Menu2.Name = "Menu2"
        Me.Menu2.ShowImage = True
        '
        'TMReadGBBtn
        '
        Me.TMReadGBBtn.Label = "簡体字辞書から読み込み"
        Me.TMReadGBBtn.Name = "TMReadGBBtn"
        Me.TMReadGBBtn.ShowImage = True
        '
        'TMReadB5Btn
        '
        Me.TMReadB5Btn.Label = "繁体字辞書から読み込み"
        Me.TMReadB5Btn.Name = "TMReadB5Btn"
        Me.TMReadB5Btn.ShowImage = True
        '
        'ExcelJSV82007Ribon
        '
        Me.Name = "ExcelJSV82007Ribon"
        Me.RibbonType = "Microsoft.Excel.Workbook"
        Me.Tabs.Add(Me.Tab1)
        Me.Tab1.ResumeLayout(False)
        Me.Tab1.PerformLayout()
        Me.COMJSVRAddin.ResumeLayout(False)
        Me.COMJSVRAddin.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Tab1 As Microsoft.Office.Tools.Ribbon.RibbonTab
    Friend WithEvents COMJSVRAddin As Microsoft.Office.Tools.Ribbon.RibbonGroup
    Friend WithEvents TransMethodBtn As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents ALLTransBTN As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents SheetTransBTN As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents PartTransBTN As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents EnvSettingBTN As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents JBV6_ToolMenu As Microsoft.Office.Tools.Ribbon.RibbonMenu
    Friend WithEvents UserDicWriteBtn As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents UserDicReadBtn As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Separator1 As Microsoft.Office.Tools.Ribbon.RibbonSeparator
    Friend WithEvents Menu1 As Microsoft.Office.Tools.Ribbon.RibbonMenu
    Friend WithEvents TMWriteGBBtn As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents TMWriteB5Btn As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents Menu2 As Microsoft.Office.Tools.Ribbon.RibbonMenu
    Friend WithEvents TMReadGBBtn As Microsoft.Office.Tools.Ribbon.RibbonButton
    Friend WithEvents TMReadB5Btn As Microsoft.Office.Tools.Ribbon.RibbonButton
End Class
