' A partial Windows Forms form class that declares its controls and shared state and releases its
' component container on disposal. Its key panel holds NnsTextBox inputs paired with combo boxes
' for store, staff and supplier codes, plus date, slip number and remarks fields. The GrapeCity
' MultiRowSheet holds the detail rows, and the tail panel carries the total labels. Module-level
' fields hold flags, the XML screen definition, a connection state, a read key, two helper forms
' and horizontal mouse positions, so every procedure of the class shares them.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmMT0239
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The disposing argument is True only on an explicit Dispose call, not during
        ' finalization, and components stays Nothing when no container-owned component was added,
        ' so both checks are needed before releasing it.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs whether or not the container existed, so the form's own window handle
        ' and child controls are always released.
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declaring the controls WithEvents lets procedures elsewhere in this class attach to their
    ''' events through Handles clauses.
    ''' </summary>
    Friend WithEvents CntFP As cntFkeyPanel.cntFkeyPanel
    Friend WithEvents CntHP As cntHaedPanel.cntHeadPanel
    Friend WithEvents lbl処理区分 As System.Windows.Forms.Label
    Friend WithEvents pnlKey As System.Windows.Forms.Panel
    Friend WithEvents lblTenpoCD As System.Windows.Forms.Label
    Friend WithEvents lblTenpoNM As System.Windows.Forms.Label
    Friend WithEvents lblTantoCD As System.Windows.Forms.Label
    Friend WithEvents lblSiireCD As System.Windows.Forms.Label
    Friend WithEvents lblTantoNM As System.Windows.Forms.Label
    Friend WithEvents lblSiireNM As System.Windows.Forms.Label
    Friend WithEvents lblDDate As System.Windows.Forms.Label
    Friend WithEvents lblSDate As System.Windows.Forms.Label
    Friend WithEvents lblBiko As System.Windows.Forms.Label
    Friend WithEvents txtBiko As NnsTextBox.NnsTextBox
    Friend WithEvents lblDenp As System.Windows.Forms.Label
    Friend WithEvents txtSDate As NnsTextBox.NnsTextBox
    Friend WithEvents txtDenp As NnsTextBox.NnsTextBox
    Friend WithEvents txtDDate As NnsTextBox.NnsTextBox
    Friend WithEvents lblSOUGAKU As System.Windows.Forms.Label
    Friend WithEvents lbl区分 As System.Windows.Forms.Label
    Friend WithEvents txtTenpo As NnsTextBox.NnsTextBox
    Friend WithEvents txtTanto As NnsTextBox.NnsTextBox
    Friend WithEvents chkItaku As System.Windows.Forms.CheckBox
    Friend WithEvents mrsMEISAI As GrapeCity.Win.ElTabelle.MultiRowSheet
    Friend WithEvents lblKOSU As System.Windows.Forms.Label
    Friend WithEvents lblDKEI As System.Windows.Forms.Label
    Friend WithEvents lblUKEI As System.Windows.Forms.Label
    Friend WithEvents cboKUBUN As System.Windows.Forms.ComboBox
    Friend WithEvents pnlTAIL As System.Windows.Forms.Panel
    Friend WithEvents lblTkosu As System.Windows.Forms.Label
    Friend WithEvents lblTUkei As System.Windows.Forms.Label
    Friend WithEvents lblTDkei As System.Windows.Forms.Label
    Friend WithEvents cboTenpo As System.Windows.Forms.ComboBox
    Friend WithEvents cboTanto As System.Windows.Forms.ComboBox
    Friend WithEvents cboSiire As System.Windows.Forms.ComboBox
    Friend WithEvents txtSiire As NnsTextBox.NnsTextBox
    Friend WithEvents txtDummy As System.Windows.Forms.TextBox

    '   定数定義
    Private Const mcstrフリー_BTN As String = "明細設定"


    '   共通宣言
    Dim mblnChk_Cancel As Boolean
    Dim mblnERR_On As Boolean
    Dim mblnFlgUpKey As Boolean
    Dim mXml画面定義 As XmlData
    Dim mIniCnnState As ConnectionState

    Private mudtReadKey As clsHACY.ClsHACY.Data_Key
    '伝票検索・カレンダー
    Private mobjDENP_Get As New frmDENP_GET.mFrmDENP_GET
    Private mFrmMCalender As New frmMCalender.frmMCalender
    '２重発注チェック時用のフラグ
    Private mblnFlgMrsNG As Boolean
    'マウス座標(横)
    Private mintMouseX As Integer
    ''' <summary>
    ''' Each X1/X2 pair is stored under the sheet column name it carries, next to mintMouseX for the
    ''' horizontal mouse coordinate.
    ''' </summary>
    Private mintPosX1_mrsMAKER As Integer
    Private mintPosX2_mrsMAKER As Integer
    Private mintPosX1_mrsHINBAN As Integer
    Private mintPosX2_mrsHINBAN As Integer
    Private mintPosX1_mrsBUMON As Integer
    Private mintPosX2_mrsBUMON As Integer
    Private mintPosX1_mrsCOLOR As Integer
    Private mintPosX2_mrsCOLOR As Integer
    Private mintPosX1_mrsSIZE As Integer
    Private mintPosX2_mrsSIZE As Integer
    Private mintPosX1_mrsKISETU As Integer
    Private mintPosX2_mrsKISETU As Integer
    Private mintPosX1_mrsTAG As Integer
    Private mintPosX2_mrsTAG As Integer


End Class
