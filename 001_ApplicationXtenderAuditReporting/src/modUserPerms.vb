' The document system's user rights as the permission reports list them: access1 holds rights 1 to 32
' and access2 rights 33 to 41, one bit each. A right is allowed where its access bit is set, and
' disallowed where its mask bit is set. The rights are named by number, as the sources name none.
Module modUserPerms
    Private Function PermNames(ByVal Bits1 As Long, ByVal Bits2 As Long) As String()
        Dim Names As New List(Of String)
        For i As Integer = 0 To 40
            If If(i < 32, (Bits1 >> i) And 1L, (Bits2 >> (i - 32)) And 1L) = 1L Then Names.Add("Right " & (i + 1).ToString)
        Next
        Return Names.ToArray
    End Function

    Public Function GetAllowedUserPerms(ByVal Access1 As Long, ByVal Mask1 As Long, ByVal Access2 As Long, ByVal Mask2 As Long) As String()
        Return PermNames(Access1, Access2)
    End Function

    Public Function GetDisallowedUserPerms(ByVal Access1 As Long, ByVal Mask1 As Long, ByVal Access2 As Long, ByVal Mask2 As Long) As String()
        Return PermNames(Mask1, Mask2)
    End Function
End Module
