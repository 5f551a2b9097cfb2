' Stand-in for the audit event kinds (IMAuditTypes) of the maker's library that part 006 imports
' (imageMENTOR_AutoXTLibrary.IMCore), which can't be had here: only the enum that CheckPurging
' uses. The real values are not known; each member was given the audit EventID whose name in
' EventNameByID fits the category CheckPurging purges it under (that name in its comment), one
' EventID per member.
Namespace Global.imageMENTOR_AutoXTLibrary.IMCore

    ''' <summary>
    ''' The audit event kinds that CheckPurging purges by category, each pointed at the document
    ''' system's audit EventID of its kind, as EventNameByID names them (the name in each comment).
    ''' </summary>
    Public Enum IMAuditTypes As Integer
        ' Add
        IMAudit_RecordCreated = 13              ' New Document
        IMAudit_RecordCreated_Error = 19        ' Insert Page
        IMAudit_RecordAdded = 16                ' New Index
        IMAudit_AddError = 21                   ' Insert Version
        IMAudit_RecordCopy = 37                 ' Import
        IMAudit_DynamicRelationshipAdded = 27   ' Batch Import
        IMAudit_AddressAdded = 40               ' Generic Import
        ' Admin access (CheckPurging adds 43 and 44, the anno group events, itself)
        IMAudit_DocDBAddedAsAdmin = 2           ' Create Application
        IMAudit_DocumentDBSupervisorOverride = 4 ' Modify Application
        IMAudit_FormsDeveloperSupervisorOverride = 42 ' Create Anno Group
        IMAudit_AdminPinChanged = -1            ' Configuration
        IMAudit_SupervisorPinChanged = 41       ' License Server
        IMAudit_GroupDissolved = 12             ' Delete Queue
        IMAudit_GroupDeleted = 6                ' Delete Group
        IMAudit_GroupAdded = 5                  ' Create Group
        IMAudit_GroupModified = 7               ' Modify Group
        IMAudit_UserModified = 10               ' Modify User
        IMAudit_UserDeleted = 9                 ' Delete User
        IMAudit_UserAdded = 8                   ' Create User
        IMAudit_ItemDeletedAsAdmin = 3          ' Delete Application
        ' Delete
        IMAudit_RecordDeleted = 14              ' Delete Document
        IMAudit_RecordDeleted_Error = 17        ' Delete Index
        IMAudit_RecordDeleteCanceled = 22       ' Delete Version
        IMAudit_DynamicRelationshipDeleted = 20 ' Delete Page
        IMAudit_AddressDeleted = 26             ' Delete Batch
        ' Reason codes (HIPAA)
        IMAudit_HippaPatientCopy = 503          ' Reason Code Export
        IMAudit_RecordPrinted = 502             ' Reason Code Print
        IMAudit_HippaPatientCopyAcctNum = 504   ' Reason Code Email
        IMAudit_HippaPatientCopyMRN = 501       ' Reason Code Display
        IMAudit_HippaPatientSearchName = 500    ' Reason Code Required
        ' Login
        IMAudit_UserLoggedIn = 0                ' Login
        IMAudit_ServerMessage = 1               ' Logout
        ' Modify index
        IMAudit_IndexesModified = 15            ' Modify Index
        IMAudit_IndexesAndDateModified = 28     ' Batch Index
        IMAudit_PageNumberModified = 23         ' Annotate Page
        ' Retention
        IMAudit_RetentionModified = 601         ' RM Transfer
        IMAudit_RetentionDisposed = 602         ' Retention Job
        IMAudit_RetentionExtended = 600         ' RM Retention
        ' Page view
        IMAudit_RecordViewed = 18               ' Open Page
        IMAudit_ItemViewed = 32                 ' Execute Query
        ' All others
        IMAudit_RecordModified = 35             ' Modify Query
        IMAudit_RecordModified_Error = 30       ' Delete Batch Page
        IMAudit_AddEditCancelled = 34           ' Delete Query
        IMAudit_EditCancelled = 36              ' ODMA
        IMAudit_ItemCopied = 33                 ' Save Query
        IMAudit_ItemCopied_Error = 38           ' Archive
        IMAudit_ItemMoved = 39                  ' Migration
        IMAudit_ItemMoved_Error = 11            ' Create Queue
        IMAudit_CommentAdded = 24               ' OCR Page
        IMAudit_CommentAdded_Error = 25         ' Create Batch
    End Enum

End Namespace
