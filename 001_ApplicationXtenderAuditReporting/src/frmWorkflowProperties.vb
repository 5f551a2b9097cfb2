' Designer-generated half of a Windows Forms dialog for editing one workflow, holding its working
' state and the controls for its action settings. Conditions, exclusions and actions each get a
' pair of Boolean flags, a selected-index integer and a list of WorkflowItemData entries. Source
' and destination field-name lists and a field-link dictionary sit beside them. Dispose releases
' the designer component container before handing off to the base form. The control fields cover
' the action editors: setting a field, deleting, moving or appending a document, sending email,
' and running a script.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmWorkflowProperties
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' All six flags start False, so a new form begins with no add or update in progress on any of
    ''' the three lists.
    ''' </summary>
    Private InConditionUpdate As Boolean = False
    Private InConditionAdd As Boolean = False
    ''' <summary>
    ''' Not initialised, so it starts at 0, the same value as the first list position. On its own it
    ''' cannot tell "nothing selected" apart from the first item.
    ''' </summary>
    Private intSelectedCondition As Integer
    Private InExclusionUpdate As Boolean = False
    Private InExclusionAdd As Boolean = False
    Private intSelectedExclusion As Integer
    Private InActionUpdate As Boolean = False
    Private InActionAdd As Boolean = False
    Private intSelectedAction As Integer

    ''' <summary>
    ''' Public fields with no property logic, so callers can set them directly. Both default to 0.
    ''' </summary>
    Public AppID As Integer
    Public WorkflowId As Integer
    ''' <summary>
    ''' Created with the form instance, so these collections are empty rather than Nothing before
    ''' anything fills them.
    ''' </summary>
    Private _SourceFields As New List(Of String)
    Private _DestFields As New List(Of String)
    ''' <summary>
    ''' Keys are unique, so calling Add with a key already present throws ArgumentException, while
    ''' assigning through the indexer replaces the old value.
    ''' </summary>
    Private _FieldLinks As New Dictionary(Of String, String)
    Private Actions As New List(Of WorkflowItemData)
    Private Conditions As New List(Of WorkflowItemData)
    Private Exclusions As New List(Of WorkflowItemData)

    ''' <summary>
    ''' Until InitializeComponent runs, every WithEvents control field below is Nothing, so no
    ''' control can be touched before this call.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes MyBase.Dispose run even if releasing the component container
        ' throws.
        Try
            ' Components are released only on an explicit Dispose (disposing True) and only if the
            ' designer created a container.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses attach to these controls, and assigning a new control to a
    ''' field moves those handlers onto it.
    ''' </summary>
    Friend WithEvents optAction_SetField_FixedValue As System.Windows.Forms.RadioButton
    Friend WithEvents optAction_SetField_DateTime As System.Windows.Forms.RadioButton
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents lstAction_SetFieldName As System.Windows.Forms.ComboBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents cmdAction_Remove As System.Windows.Forms.Button
    Friend WithEvents cmdAction_Edit As System.Windows.Forms.Button
    Friend WithEvents cmdAction_Add As System.Windows.Forms.Button
    ''' <summary>
    ''' Each pnlAction_ panel groups the inputs for one kind of action.
    ''' </summary>
    Friend WithEvents pnlAction_DeleteDocument As System.Windows.Forms.Panel
    Friend WithEvents txtAction_DeleteDescription As System.Windows.Forms.TextBox
    Friend WithEvents optAction_DeleteDescription As System.Windows.Forms.CheckBox
    Friend WithEvents optAction_DeleteAllAuditInfo As System.Windows.Forms.CheckBox
    Friend WithEvents optAction_DeleteBasicAuditInfo As System.Windows.Forms.CheckBox
    Friend WithEvents optAction_DontAllowUndelete As System.Windows.Forms.CheckBox
    Friend WithEvents pnlAction_MoveDocument As System.Windows.Forms.Panel
    Friend WithEvents optAction_AppendStart As System.Windows.Forms.RadioButton
    Friend WithEvents optAction_AppendEnd As System.Windows.Forms.RadioButton
    Friend WithEvents optAction_ReplaceDocument As System.Windows.Forms.CheckBox
    Friend WithEvents optAction_AppendDocument As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lstAction_FieldLinks As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents lstAction_DestApp As System.Windows.Forms.ComboBox
    Friend WithEvents pnlAction_SendEmail As System.Windows.Forms.Panel
    Friend WithEvents optEmail_EmailHighPriority As System.Windows.Forms.CheckBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents txtAction_EmailSubject As System.Windows.Forms.TextBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents txtAction_EmailTo As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents txtAction_EmailMessage As System.Windows.Forms.TextBox
    Friend WithEvents optEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents pnlExclusionOptions As System.Windows.Forms.Panel
    Friend WithEvents pnlConditionsOptions As System.Windows.Forms.Panel
    Friend WithEvents cmdConditions_Cancel As System.Windows.Forms.Button
    Friend WithEvents cmdExclusion_Cancel As System.Windows.Forms.Button
    Friend WithEvents cmdAction_Cancel As System.Windows.Forms.Button
    Friend WithEvents pnlAction_Script As System.Windows.Forms.Panel
    Friend WithEvents cmdActions_EditScript As System.Windows.Forms.Button
    Friend WithEvents cmdActions_NewScript As System.Windows.Forms.Button
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents lstAction_ScriptName As System.Windows.Forms.ComboBox
    Friend WithEvents cmdAction_MoveDown As System.Windows.Forms.Button
    Friend WithEvents cmdAction_MoveUp As System.Windows.Forms.Button
    Friend WithEvents txtLastUpdated As TextBox
    Friend WithEvents Label23 As Label
End Class
