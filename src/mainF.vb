' Declares the designer-side half of a Windows Forms window: the controls it holds (combo boxes, a
' data grid in a panel, buttons, dialogs, a timer, a classic main menu and two radio buttons),
' private fields that keep grid, print and selection state, and a shared reference to a form
' instance. The constructor builds the controls, and Dispose releases the component container
' before handing off to the base Form.
Imports System.Data.OleDb

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class mainF
    Inherits System.Windows.Forms.Form

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のコントロールは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    Friend WithEvents mainDrugCO1 As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' Because these fields are declared WithEvents, any handler bound with a Handles clause
    ''' follows the field, so assigning a new control to it detaches the old one's handlers and
    ''' attaches the new one's.
    ''' </summary>
    Friend WithEvents mainOtherCO0 As System.Windows.Forms.ComboBox
    Friend WithEvents mainOtherCO1 As System.Windows.Forms.ComboBox
    Friend WithEvents dataP As System.Windows.Forms.Panel
    Friend WithEvents indicateDGV As System.Windows.Forms.DataGridView
    Friend WithEvents unshakableB As System.Windows.Forms.Button
    Friend WithEvents shortageB As System.Windows.Forms.Button
    Friend WithEvents indi_taxCB As System.Windows.Forms.CheckBox
    Friend WithEvents decisionB As System.Windows.Forms.Button
    Friend WithEvents importB As System.Windows.Forms.Button
    Friend WithEvents startB As System.Windows.Forms.Button
    Friend WithEvents previewB As System.Windows.Forms.Button
    Friend WithEvents printB As System.Windows.Forms.Button
    Friend WithEvents cancelB As System.Windows.Forms.Button
    Friend WithEvents delB As System.Windows.Forms.Button
    Friend WithEvents changeB As System.Windows.Forms.Button
    Friend WithEvents syuryouB As System.Windows.Forms.Button
    Friend WithEvents outB As System.Windows.Forms.Button
    Friend WithEvents enterB As System.Windows.Forms.Button
    Friend WithEvents orderB As System.Windows.Forms.Button
    Friend WithEvents folderFBD As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents PrintPreviewDialog1 As System.Windows.Forms.PrintPreviewDialog
    Friend WithEvents connectTI As System.Windows.Forms.Timer
    Friend WithEvents mainSFD As System.Windows.Forms.SaveFileDialog
    ''' <summary>
    ''' MainMenu and MenuItem are the older Windows Forms menu classes, not MenuStrip, so items are
    ''' attached through the form's Menu property rather than a strip control.
    ''' </summary>
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents stockM As System.Windows.Forms.MenuItem
    Friend WithEvents stockMantM As System.Windows.Forms.MenuItem
    Friend WithEvents stockQueryM As System.Windows.Forms.MenuItem
    Friend WithEvents DataM As System.Windows.Forms.MenuItem
    Friend WithEvents DataOtherM As System.Windows.Forms.MenuItem
    Friend WithEvents DataDrugM As System.Windows.Forms.MenuItem
    Friend WithEvents DataPackM As System.Windows.Forms.MenuItem
    Friend WithEvents basisM As System.Windows.Forms.MenuItem
    Friend WithEvents BasisReseM As System.Windows.Forms.MenuItem
    Friend WithEvents BasisMedisM As System.Windows.Forms.MenuItem
    Friend WithEvents synchronizeM As System.Windows.Forms.MenuItem
    Friend WithEvents establishM As System.Windows.Forms.MenuItem
    Friend WithEvents estabM As System.Windows.Forms.MenuItem
    Friend WithEvents addM As System.Windows.Forms.MenuItem
    Friend WithEvents sqlM As System.Windows.Forms.MenuItem
    Friend WithEvents tableRBbuno As System.Windows.Forms.RadioButton
    Friend WithEvents tableRBburi As System.Windows.Forms.RadioButton

#Region "宣言"

    Private SHdivi As Short
    Private BdrugRese As Boolean
    Private IclickCol As Integer
    Private IclickRow As Integer
    Private IindiCol As Integer
    Private IindiRow As Integer
    Private Irow_count As Integer '行数
    Private Ipage_count As Integer '印刷枚数
    Private Irow_No As Integer  ' データ 行位置
    ''' <summary>
    ''' The array starts with a single element at index 0, so storing more sums requires a ReDim
    ''' first.
    ''' </summary>
    Private DOcolSum(0) As Double
    Private SIyoko As Single
    Private Sdrug_buffer As String
    Private Senter_drID As String
    ''' <summary>
    ''' Starts True while the combo-open flag below starts False, so code reading them before any
    ''' assignment sees those values.
    ''' </summary>
    Private Bup_down As Boolean = True
    Private Bcommbo_open As Boolean = False
    Private Lhistory_choiceID As Long
    Private Bform_key As Boolean
#End Region

    ''' <summary>
    ''' Being Shared, one value serves the whole application rather than each form, and it stays
    ''' Nothing until something assigns it.
    ''' </summary>
    Public Shared FormInstance As mainF

    ''' <summary>
    ''' InitializeComponent must run before any control field is used, since until then every
    ''' WithEvents field above is Nothing.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block guarantees the base Form still disposes its handle even if disposing
        ' the container throws.
        Try
            ' Managed components are released only on an explicit Dispose, not from the finalizer
            ' path where disposing is False, and only when a container exists.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
