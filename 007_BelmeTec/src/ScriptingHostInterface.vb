' Declares the contracts between a scanning host and its script plug-ins. Each script kind gets
' its own interface, whose calls receive a host object and mostly report back through an
' integer-valued enum. Two host shapes exist: IHost is the smaller one, passed to index, release
' and file scripts, and SimplyScanningHost is the richer one, passed to batch, document, field and
' import scripts. Several host members take no document id, so they act on whichever document the
' host currently holds as active.
Option Explicit On
Option Strict On

Imports MigrationMaster.Objects
Imports System.Collections.Generic

Public Interface BatchScript
    ''' <summary>
    ''' The stage numbers are plain integers, and CloseBatch is given both the stage being left and
    ''' the stage being entered.
    ''' </summary>
    Function LoadBatch(ByVal BatchName As String, ByVal BatchId As Integer, ByVal Stage As Integer, ByRef HostProcess As SimplyScanningHost) As ProcessReturnValue
    Function CloseBatch(ByVal BatchName As String, ByVal BatchId As Integer, ByVal FromStage As Integer, ByVal ToStage As Integer, ByRef HostProcess As SimplyScanningHost) As ProcessReturnValue

    ''' <summary>
    ''' Zero means success and negative means fatal, a split that the other return enums in this
    ''' file repeat.
    ''' </summary>
    Enum ProcessReturnValue
        FatalError = -1
        NoError = 0
        Pause = 1
    End Enum
End Interface

Public Interface DocProcessScript
    ''' <summary>
    ''' The files, index values and form type are passed ByRef, so an implementation can replace any
    ''' of them and the caller sees the change.
    ''' </summary>
    Function PreProcessDoc(ByRef Files As File(), ByRef Indexes As FieldFormat(), ByRef FormType As String, ByRef HostProcess As SimplyScanningHost) As ProcessDocReturnValue
    Function PostProcessDoc(ByRef Files As File(), ByRef Indexes As FieldFormat(), ByRef FormType As String, ByRef HostProcess As SimplyScanningHost) As ProcessDocReturnValue
    ReadOnly Property LastError() As Exception
    Enum ProcessDocReturnValue
        FatalError = -1
        NoError = 0

        ''' <summary>
        ''' Values above zero name where the document goes next rather than reporting an error.
        ''' </summary>
        SendToNextStep = 1
        SendToQC = 2
        SendToRescan = 3
        SendToRecognition = 4
        ReadyForExport = 5
    End Enum
End Interface

Public Interface FieldProcessScript
    Function PreProcessField(ByRef _FieldData As FieldFormat, ByRef HostProcess As SimplyScanningHost) As ProcessFieldReturnValue
    Function PostProcessField(ByRef _FieldData As FieldFormat, ByRef HostProcess As SimplyScanningHost) As ProcessFieldReturnValue
    ReadOnly Property LastError() As Exception
    Enum ProcessFieldReturnValue
        FatalError = -1
        NoError = 0

        ''' <summary>
        ''' These values skip 3, so each nonzero value here is a single distinct bit, although the
        ''' enum carries no Flags attribute.
        ''' </summary>
        SkipField = 1
        FailedToValidate = 2
        ForceDoubleEntry = 4
    End Enum
End Interface

Public Interface IHost
    ''' <summary>
    ''' As the default property, it lets callers read and write a variable with the host("Name")
    ''' form.
    ''' </summary>
    Default Property CollectionVariable(ByVal Name As String) As String
    Sub ShowMessage(ByVal Message As String)
    Sub CancelExport(ByVal strReason As String, ByVal NotifyUser As Boolean)
    Sub UpdateLog(ByVal Message As String, ByVal IsError As Boolean)
End Interface

Public Interface ImportScript
    Function ProcessFile(ByVal Filename As String, ByVal BatchClassName As String, ByRef HostProcess As SimplyScanningHost) As ImportScriptReturnValue
    Enum ImportScriptReturnValue
        FatalError = -1
        NoError = 0
        WaitForMore = 1
    End Enum
    ReadOnly Property LastError() As Exception
End Interface



Public Interface IndexScript
    ''' <summary>
    ''' LineData is input only, while Filename, NewIndexLine and FormType are ByRef, so the script
    ''' can hand new values back through them.
    ''' </summary>
    Sub IndexFileLine(ByVal LineData As String, ByRef Filename As String, ByRef NewIndexLine As String, ByRef FormType As String, ByRef Host As IHost)
End Interface

Public Interface ReleaseScript
    Sub ReleaseScript(ByVal Host As IHost)
End Interface

Public Interface SimplyScanningHost
    'Methods
    Sub UpdateLog(ByVal Message As String, ByVal IsError As Boolean)

    'Properties
    Default ReadOnly Property SystemVariable(ByVal Name As String) As String
    ReadOnly Property JobConfiguration(ByVal ConfigurationName As String) As String

    'has to be property!
    Property BatchVariables(ByVal Name As String) As String


    'utilize the field name to find the field!
    ReadOnly Property FieldNames() As String()

    ''' <summary>
    ''' Each Field property is keyed by a field name, which can be taken from FieldNames.
    ''' </summary>
    Property FieldDefaultValue(ByVal FieldName As String) As String
    Property FieldListItems(ByVal FieldName As String) As String()
    Property FieldMask(ByVal FieldName As String) As String
    Property FieldMustMatchList(ByVal FieldName As String) As Boolean
    Property FieldIsRequired(ByVal FieldName As String) As Boolean
    Property FieldDataType(ByVal FieldName As String) As Integer

    Property DocVariables(ByVal Name As String) As String
    ''' <summary>
    ''' These calls report success through their Boolean result instead of raising an error.
    ''' </summary>
    Function CreateNewDoc(Optional ByVal DocName As String = "") As Boolean
    ''' <summary>
    ''' No document id is passed here, so the file goes to the document that SetActiveDocID last
    ''' selected or that CreateNewDoc made.
    ''' </summary>
    Function AppendFileToDoc(ByVal Filename As String) As Boolean
    Function SetActiveDocID(ByVal DocID As Integer) As Boolean
    Function GetActiveDocID() As Integer
    Function GetActiveDocPageCount() As Integer
    Function GetBatchDocumentCount() As Integer
    ''' <summary>
    ''' The file is registered for deletion after the given number of days.
    ''' </summary>
    Sub AddFileToGC(ByVal Filename As String, ByVal DaysTillDelete As Integer)
    Function CreateNewBatch(Optional ByVal BatchName As String = "") As Boolean

    Property ActiveDocFieldValue(ByVal FieldName As String) As String

    ReadOnly Property CacheDataItemNames() As String()
    ''' <summary>
    ''' Cached items are untyped Objects, so readers must cast them; CacheDataItemNames lists the
    ''' keys currently held.
    ''' </summary>
    Property CacheDataItem(ByVal DataName As String) As Object
    Sub CacheRemoveDataItem(ByVal DataName As String)

End Interface

Public Interface BasicFileScript
    Sub ProcessFile(ByVal FileScript As String, ByRef Host As IHost)
End Interface

Public Interface BasicWorkflowScript
    ''' <summary>
    ''' The dictionary is passed ByRef, so the script can change field values or replace the
    ''' dictionary.
    ''' </summary>
    Function RunScript(ByRef Fields As Dictionary(Of String, String)) As Boolean
End Interface
