Imports ADODB
Imports System.Threading.Thread
Imports System.ComponentModel
Imports System.Collections.Concurrent
Imports ApplicationXtender_Audit_Reporting.Classes
Partial Public Class frmAxUtils
    Inherits System.Windows.Forms.Form

  ' Page number for next (if branching)... usually incremented by 1

  ' Page number for back button (if branching)

  ' Current page number

  Dim intCurrentTaskID As Integer

    ''' <summary>
    ''' Declares the controls of the frmAxUtils form as Friend WithEvents fields: panels, radio
    ''' buttons, check boxes, list boxes, combo boxes, a list view, text boxes, buttons, link
    ''' labels, a progress bar and labels. Friend makes them reachable from any code in the same
    ''' assembly, and WithEvents lets methods bind to their events through Handles clauses. Because
    ''' the class is Partial, these fields belong to the one frmAxUtils type and every part of it
    ''' shares them by name, so renaming one breaks each Handles clause or reference that uses it.
    ''' Nothing here creates the controls, so each field stays Nothing until an instance is
    ''' assigned.
    ''' </summary>
    Friend WithEvents optGetFileDate_Modified As System.Windows.Forms.RadioButton
    Friend WithEvents optGetFileDate_EarliestDate As System.Windows.Forms.RadioButton
    ''' <summary>
    ''' RadioButtons exclude each other only among siblings in the same container, so whether an
    ''' option sits inside GroupBox4 or directly on a panel decides which options it clears when
    ''' checked.
    ''' </summary>
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents optGetFileDate_LastPage As System.Windows.Forms.RadioButton
    Friend WithEvents optGetFileDate_FirstPage As System.Windows.Forms.RadioButton
    Friend WithEvents optGetFileDate_EarliestFile As System.Windows.Forms.RadioButton
    Friend WithEvents UpdateIndexByFileDate_RemovePath As System.Windows.Forms.Button
    Friend WithEvents cmdUpdateIndexByFileDate_AddPath As System.Windows.Forms.Button
    Friend WithEvents lstUpdateIndexByFileDate_SearchPaths As System.Windows.Forms.ListBox
    Friend WithEvents optUpdateIndexByFileDate_UseDx As System.Windows.Forms.CheckBox
    Friend WithEvents txtUpdateIndexByFileDate_Path As System.Windows.Forms.TextBox
    Friend WithEvents optGetFileDate_OnlyBlankValues As System.Windows.Forms.CheckBox

  ''' <summary>
  ''' A class-level Dim is private to the form and starts at 0 until code assigns it.
  ''' </summary>
  Dim intLockType As Integer

    ''' <summary>
    ''' Holds designer-created components that are not controls on the form; it can be Nothing when
    ''' none were added.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' Reassigning a WithEvents field detaches its Handles-bound handlers from the old control and
    ''' attaches them to the new one, so swapping an instance keeps its events wired.
    ''' </summary>
    Friend WithEvents pnlChooseTask As System.Windows.Forms.Panel
    Friend WithEvents cmdNewTask As System.Windows.Forms.Button
    Friend WithEvents cmdNext As System.Windows.Forms.Button
    Friend WithEvents cmdBack As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents optRemoveLocks As System.Windows.Forms.RadioButton
    ''' <summary>
    ''' These are RadioButtons despite the cmd prefix, so they report their state through Checked
    ''' and CheckedChanged rather than a button Click.
    ''' </summary>
    Friend WithEvents cmdFindDocBasedOnId As System.Windows.Forms.RadioButton
    Friend WithEvents cmdCheckForMissingImages As System.Windows.Forms.RadioButton
    Friend WithEvents pnlSelectApplication As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtApplication As System.Windows.Forms.ComboBox
    Friend WithEvents pnlSelectUsers As System.Windows.Forms.Panel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    ''' <summary>
    ''' In a CheckedListBox, the checked items are read from CheckedItems, which is kept apart from
    ''' the highlighted selection in SelectedItems.
    ''' </summary>
    Friend WithEvents lstUsers As System.Windows.Forms.CheckedListBox
    Friend WithEvents pnlSelectField As System.Windows.Forms.Panel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lstField As System.Windows.Forms.ComboBox
    Friend WithEvents pnlRemoveLocks As System.Windows.Forms.Panel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents optLocks_Application As System.Windows.Forms.RadioButton
    Friend WithEvents optLocks_Document As System.Windows.Forms.RadioButton
    Friend WithEvents optLocks_XSAdmin As System.Windows.Forms.RadioButton
    Friend WithEvents Label6 As System.Windows.Forms.Label
    ''' <summary>
    ''' LinkLabel signals a click on its link text through LinkClicked, so handlers for these two
    ''' belong on that event.
    ''' </summary>
    Friend WithEvents lnkLocks_RemoveSelected As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkLocks_RefreshList As System.Windows.Forms.LinkLabel
    Friend WithEvents cmdPerformFindReplace As System.Windows.Forms.RadioButton
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents cmdStartFindReplace As System.Windows.Forms.Button
    Friend WithEvents txtFindReplace_SearchString As System.Windows.Forms.TextBox
    Friend WithEvents txtFindReplace_ReplaceValue As System.Windows.Forms.TextBox
    Friend WithEvents optFindReplace_WholeWordOnly As System.Windows.Forms.CheckBox
    Friend WithEvents pnlFindReplace As System.Windows.Forms.Panel
    Friend WithEvents pnlLookupDocid As System.Windows.Forms.Panel
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtLookupDocID_DocID As System.Windows.Forms.TextBox
    Friend WithEvents cmdLookupDocID_Lookup As System.Windows.Forms.Button
    Friend WithEvents lstLookupDocID_Indexes As System.Windows.Forms.ListView
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents pnlFindMissingImages As System.Windows.Forms.Panel
    ''' <summary>
    ''' Setting Value outside the range from Minimum to Maximum throws ArgumentOutOfRangeException,
    ''' so any count used to drive this bar must be clamped or its Maximum set first.
    ''' </summary>
    Friend WithEvents pbFindMissingImages As System.Windows.Forms.ProgressBar
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtFindMissingImages_RootPath As System.Windows.Forms.TextBox
    Friend WithEvents optFindMissingImages_UseAX As System.Windows.Forms.CheckBox
    Friend WithEvents cmdFindMissingImages_Start As System.Windows.Forms.Button
    Friend WithEvents lblMissingImages As System.Windows.Forms.Label

End Class
