' Builds the form through a parameterless constructor that runs designer setup, switches the KUBUN
' combo to popup flat style on matching OS names, and records the product version in gstrVER.
' Every overload chains to it first, and the database-taking overloads then store the given object
' in the shared gobjCommDB.
Imports GrapeCity.Win.ElTabelle.Editors
Imports GrapeCity.Win.ElTabelle
Imports clsCommDB
Imports clsSYSTM
Imports clsSNAME
Imports clsBUMON
Imports clsTENPO
Imports clsTANTO
Imports cntHaedPanel.cntHeadPanel
Imports cntFkeyPanel.cntFkeyPanel
Imports clsTAXMF.clsTAXMF
Imports clsMAKER
Imports clsTAGTR
Imports MT0239.modMT0239
Imports clsSITZ
Imports clsSYOHN
Imports cls共通処理
Imports NnsTextBox
Imports GrapeCity.Win.MultiRow
Imports cntFkeyPanel86.cntFkeyPanel86
Imports cntHaedPanel86.cntHeadPanel86
Imports clsCommDB.mclsCommDB
Imports clsHACY

Partial Public Class frmMT0239
    Inherits System.Windows.Forms.Form

#Region "Windows フォーム デザイナで必要です。"
#End Region

    ''' <summary>ファンクションキーの使用</summary>
    ''' <remarks></remarks>
    Dim mblnFkeyUse(24) As Boolean             'ファンクションキーの使用

    'コントロール配列 臨時
    Dim mctrlKey(10) As Control

    '===================================================================================================
    'コンボセル設定変数
    '===================================================================================================
#Region "コンボセル設定変数"
    Dim mblnDoubleAction As Boolean = False
    Dim mblnModeASP As Boolean = False

    Dim mobjComboBoxEditor_ALLCOLOR As New GrapeCity.Win.ElTabelle.Editors.ComboBoxEditor

    ''' <summary>NEXT処理</summary>
    Private mstrNextFocus As String = ""

    ''' <summary>処理中判定</summary>
    Private mblnAction実行 As Boolean = False

#End Region

#Region "パブリック変数定義"
    Public Sub New()

        ' この呼び出しはデザイナで必要です。
        InitializeComponent()

        ' IndexOf returns -1 when the text is absent and 0 for a leading match, so only matches
        ' after the first character count; the "7" test fires on any such digit 7.
        If 0 < My.Computer.Info.OSFullName.IndexOf("Vista") Or 0 < My.Computer.Info.OSFullName.IndexOf("2008") Or 0 < My.Computer.Info.OSFullName.IndexOf("7") Then
            cboKUBUN.FlatStyle = FlatStyle.Popup
        End If

        'Version
        gstrVER = "Ver " + Me.ProductVersion
    End Sub

    Public Sub New(ByVal strArg As String)
        Me.New()
    End Sub
    ''' <summary>
    ''' Me.New runs first, so the controls exist before gobjCommDB is replaced.
    ''' </summary>
    Public Sub New(ByVal objCommDB As clsCommDB.mclsCommDB)
        Me.New()
        gobjCommDB = objCommDB
    End Sub
    ''' <summary>
    ''' Keeps the same order as the single-argument database overload.
    ''' </summary>
    Public Sub New(ByVal objCommDB As clsCommDB.mclsCommDB, ByVal strArg As String)
        Me.New()
        gobjCommDB = objCommDB
    End Sub

#End Region

End Class
