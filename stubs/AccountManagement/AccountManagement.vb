' Stand-in for System.DirectoryServices.AccountManagement, which Mono lacks (NuGet's runs on Windows
' only). A Machine context reads this machine's own users and groups from /etc/passwd and /etc/group;
' no domain can be had here, so a Domain context fails as it does on a machine outside a domain.
' Only the members part 001 calls are here.
Namespace System.DirectoryServices.AccountManagement

    Public Enum ContextType
        Machine = 0
        Domain = 1
        ApplicationDirectory = 2
    End Enum

    Public Class PrincipalServerDownException
        Inherits Exception
        Public Sub New(message As String)
            MyBase.New(message)
        End Sub
    End Class

    Public Class PrincipalContext
        Implements IDisposable
        Friend PasswdFile As String = "/etc/passwd"
        Friend GroupFile As String = "/etc/group"

        Public Sub New(contextType As ContextType)
            If contextType <> ContextType.Machine Then Throw New PrincipalServerDownException("The server could not be contacted.")
        End Sub

        ' The rows of an account file, split at ":" (name:x:id:...).
        Friend Function Rows(path As String) As List(Of String())
            Return IO.File.ReadAllLines(path).Where(Function(l) l.Contains(":") AndAlso Not l.StartsWith("#")).Select(Function(l) l.Split(":"c)).ToList
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public MustInherit Class Principal
        Implements IDisposable
        Friend Context As PrincipalContext
        Public Property Name As String
        Public ReadOnly Property SamAccountName As String
            Get
                Return Name
            End Get
        End Property

        ' A "DOMAIN\name" identity names the account after the backslash.
        Protected Shared Function BareName(identityValue As String) As String
            Return identityValue.Substring(identityValue.LastIndexOf("\"c) + 1)
        End Function

        Public Overrides Function ToString() As String
            Return Name
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class PrincipalSearchResult(Of T)
        Implements IEnumerable(Of T), IDisposable
        Private ReadOnly _items As List(Of T)
        Friend Sub New(items As IEnumerable(Of T))
            _items = items.ToList
        End Sub
        Public Function GetEnumerator() As IEnumerator(Of T) Implements IEnumerable(Of T).GetEnumerator
            Return _items.GetEnumerator
        End Function
        Private Function GetEnumerator1() As Collections.IEnumerator Implements Collections.IEnumerable.GetEnumerator
            Return _items.GetEnumerator
        End Function
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class UserPrincipal
        Inherits Principal
        Private _groupId As String

        Public Shared Function FindByIdentity(context As PrincipalContext, identityValue As String) As UserPrincipal
            Dim row = context.Rows(context.PasswdFile).FirstOrDefault(Function(r) String.Equals(r(0), BareName(identityValue), StringComparison.OrdinalIgnoreCase))
            If row Is Nothing Then Return Nothing
            Return New UserPrincipal With {.Context = context, .Name = row(0), ._groupId = row(3)}
        End Function

        ' The user's primary group and every group that lists the user as a member.
        Public Function GetGroups() As PrincipalSearchResult(Of Principal)
            Return New PrincipalSearchResult(Of Principal)(Context.Rows(Context.GroupFile).
                Where(Function(r) r(2) = _groupId OrElse (r.Length > 3 AndAlso r(3).Split(","c).Contains(Name))).
                Select(Function(r) CType(New GroupPrincipal With {.Context = Context, .Name = r(0)}, Principal)))
        End Function
    End Class

    Public Class GroupPrincipal
        Inherits Principal

        Public Shared Function FindByIdentity(context As PrincipalContext, identityValue As String) As GroupPrincipal
            Dim row = context.Rows(context.GroupFile).FirstOrDefault(Function(r) String.Equals(r(0), BareName(identityValue), StringComparison.OrdinalIgnoreCase))
            If row Is Nothing Then Return Nothing
            Return New GroupPrincipal With {.Context = context, .Name = row(0)}
        End Function
    End Class

End Namespace
