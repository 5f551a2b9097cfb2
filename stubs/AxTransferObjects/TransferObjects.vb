' Stand-in for the document system's web-service transfer objects (the maker's library, which
' can't be had): only the types and members part 006 calls, as plain classes that
' SerializerHelper turns into XML and back with the framework's XmlSerializer.
Imports System.IO
Imports System.Xml.Serialization

Namespace XtenderSolutions.Services.TransferObjects

    ''' <summary>Names one document: application, document id and data source.</summary>
    Public Class AxDocumentPointer
        Public Property AppId As Integer
        Public Property ObjId As Integer
        Public Property DataSourceName As String
    End Class

    ''' <summary>One revision of a document, with named properties such as PageCount.</summary>
    Public Class AxRevisionHistory
        Public Property Properties As New List(Of AxProperty)
        Public Function GetProperty(ByVal Name As String) As String
            Dim p As AxProperty = Properties.Find(Function(x) String.Equals(x.Name, Name, StringComparison.OrdinalIgnoreCase))
            If p Is Nothing Then Return Nothing
            Return p.Value
        End Function
    End Class

    Public Class AxProperty
        Public Property Name As String
        Public Property Value As String
    End Class

    Public Class AxRevisionHistoryArray
        Public Property Items As New List(Of AxRevisionHistory)
    End Class

    Public Class AxPage
        Public Property PageNumber As Integer
        Public Property FileName As String
    End Class

    Public Class AxPageArray
        Public Property Items As New List(Of AxPage)
    End Class

    Public Class AxStreamData
        Public Property Data As Byte()
    End Class

    Public Class AxImageFileData
        Public Enum DataTypes
            Native
        End Enum
        Public Property DataType As DataTypes
        Public Property VersionReference As String
    End Class

    ''' <summary>XML text of a transfer object, and back.</summary>
    Public NotInheritable Class SerializerHelper
        Private Sub New()
        End Sub

        Public Shared Function ToXml(ByVal Item As Object) As String
            Using sw As New StringWriter()
                Dim xs As New XmlSerializer(Item.GetType())
                xs.Serialize(sw, Item)
                Return sw.ToString()
            End Using
        End Function

        Public Shared Function FromXml(ByVal Xml As String, ByVal ItemType As Type) As Object
            Using sr As New StringReader(Xml)
                Return New XmlSerializer(ItemType).Deserialize(sr)
            End Using
        End Function
    End Class

End Namespace
