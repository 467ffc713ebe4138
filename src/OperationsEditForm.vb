' A Windows form that adds or edits one Operations record, with text boxes, combos and a groups
' tree view laid out on tab pages. The constructor keeps the passed Operations and groups object
' in fields and picks Add or Edit mode from its flag. It then builds the controls and fills the
' two measure combos and the type combo. The caller can read FormResult and RefreshGroups
' afterward; both are plain stored values, and RefreshGroups starts at None. Dispose releases the
' designer's component container before the base form cleanup.
Partial Public Class OperationsEditForm
    Inherits System.Windows.Forms.Form

    Private m_Operation As Operations
    Private m_Groups As Object
    ''' <summary>
    ''' Add or Edit, chosen once in the constructor; no shown code changes it later.
    ''' </summary>
    Private m_Action As ActionType
    Private ExpNodesCode As ArrayList = New ArrayList()
    Private m_FormResult As DialogResult
    ''' <summary>
    ''' Starts at None, so a caller reading RefreshGroups sees None unless something assigns it
    ''' while the form is open.
    ''' </summary>
    Private m_RefreshGroups As GroupsAction = GroupsAction.None

#Region "Properties"
    ''' <summary>
    ''' Kept in its own field, separate from the base Form.DialogResult, so setting one does not
    ''' change the other.
    ''' </summary>
    Public Property FormResult() As DialogResult
        Get
            Return m_FormResult
        End Get
        Set(ByVal Value As DialogResult)
            m_FormResult = Value
        End Set
    End Property
    Public Property RefreshGroups() As GroupsAction
        Get
            Return m_RefreshGroups
        End Get
        Set(ByVal value As GroupsAction)
            m_RefreshGroups = value
        End Set
    End Property
#End Region

#Region "Constructor"
    ''' <summary>
    ''' Order matters here: cbMeasure1 and cbMeasure2 are Nothing until InitializeComponent creates
    ''' them, so the fill calls must come after it.
    ''' </summary>
    Public Sub New(ByRef Operation As Operations, ByRef cGroups As Object, ByVal edit As Boolean)
        m_Operation = Operation
        m_Groups = cGroups
        If edit Then
            m_Action = ActionType.Edit
        Else
            m_Action = ActionType.Add
        End If
        InitializeComponent()

        FillBaseMeasureCombo(cbMeasure1, 0)
        FillExtraMeasureCombo(cbMeasure2, 0)


        FillTypeCombo(0)
    End Sub

#End Region

#Region "dispose"
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are released only when disposing is True, as on an explicit Dispose call; on
        ' the finalizer path only the base cleanup runs. The Nothing check covers a form whose
        ' components container was never created.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' Called outside the If, so the base form's own cleanup runs whether disposing is True or
        ' False.
        MyBase.Dispose(disposing)
    End Sub
#End Region

#Region " Windows Form Designer generated code "

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents lblCode As System.Windows.Forms.Label
    Friend WithEvents tbCode As System.Windows.Forms.TextBox
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents cbType As System.Windows.Forms.ComboBox
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents btnDeleteGroup As System.Windows.Forms.Button
    Friend WithEvents btnEditGroup As System.Windows.Forms.Button
    Friend WithEvents btnNewGroup As System.Windows.Forms.Button
    Friend WithEvents trvGroups As System.Windows.Forms.TreeView
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents chbIsVeryUsed As System.Windows.Forms.CheckBox
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents lblCatalog As System.Windows.Forms.Label
    Friend WithEvents lbBarcode As System.Windows.Forms.Label
    Friend WithEvents tbDescription As System.Windows.Forms.TextBox
    Friend WithEvents tbCatalog1 As System.Windows.Forms.TextBox
    Friend WithEvents tbBarcode1 As System.Windows.Forms.TextBox
    Friend WithEvents tbBarcode2 As System.Windows.Forms.TextBox
    Friend WithEvents tbBarcode3 As System.Windows.Forms.TextBox
    Friend WithEvents tbCatalog2 As System.Windows.Forms.TextBox
    Friend WithEvents tbCatalog3 As System.Windows.Forms.TextBox
    Friend WithEvents lblMeasure1 As System.Windows.Forms.Label
    Friend WithEvents lblRatio As System.Windows.Forms.Label
    Friend WithEvents cbMeasure1 As System.Windows.Forms.ComboBox
    Friend WithEvents lblMeasure2 As System.Windows.Forms.Label
    Friend WithEvents cbMeasure2 As System.Windows.Forms.ComboBox
    Friend WithEvents lblMinQtty As System.Windows.Forms.Label
    Friend WithEvents tbMinQtty As System.Windows.Forms.TextBox
    Friend WithEvents lblNominalQtty As System.Windows.Forms.Label
    Friend WithEvents tbNominalQtty As System.Windows.Forms.TextBox
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents lblType As System.Windows.Forms.Label
    Friend WithEvents tabOperations As System.Windows.Forms.TabControl
    Friend WithEvents tbName As System.Windows.Forms.TextBox
    Friend WithEvents tbRatio As System.Windows.Forms.TextBox
    Friend WithEvents OperationErrorProvider As System.Windows.Forms.ErrorProvider
    Friend WithEvents TelbebexToolTip As System.Windows.Forms.ToolTip

#End Region


End Class
