' Stand-in for WMI's System.Management, which Mono only ships as members that throw
' NotImplementedException. It holds only the members the program calls, and answers
' "select ... from Class" with the instances of that class written in a repository file, a
' MOF-like text whose path comes from the environment variable WMI_REPOSITORY:
'
'     instance of Win32_NetworkAdapterConfiguration
'     {
'         IPEnabled = TRUE;
'         IPAddress = {"192.168.1.20", "fe80::1"};
'         MACAddress = "00:1A:2B:3C:4D:5E";
'     };
'
' Class and property names match without regard to case, as in WMI. A {…} list comes back as
' String(), TRUE/FALSE as Boolean, a whole number as Long, a quoted text as String (with \\ and \"
' escapes), and a property the instance lacks as Nothing.
Imports System.Collections
Imports System.Collections.Generic
Imports System.IO
Imports System.Text.RegularExpressions

Namespace System.Management

    Public Class ConnectionOptions
    End Class

    Public Class ManagementScope
        Public Sub New(path As String, options As ConnectionOptions)
        End Sub
    End Class

    Public Class ObjectQuery
        Public Sub New(query As String)
            QueryString = query
        End Sub

        Public Property QueryString As String
    End Class

    Public Class SelectQuery
        Inherits ObjectQuery

        Public Sub New(className As String)
            MyBase.New("select * from " & className)
        End Sub
    End Class

    Public Class ManagementBaseObject
        Friend ReadOnly Properties As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

        Default Public ReadOnly Property Item(propertyName As String) As Object
            Get
                Dim value As Object = Nothing
                Properties.TryGetValue(propertyName, value)
                Return value
            End Get
        End Property
    End Class

    Public Class ManagementObject
        Inherits ManagementBaseObject
    End Class

    Public Class ManagementObjectCollection
        Implements IEnumerable

        Private ReadOnly _objects As List(Of ManagementObject)

        Friend Sub New(objects As List(Of ManagementObject))
            _objects = objects
        End Sub

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _objects.GetEnumerator()
        End Function
    End Class

    Public Class ManagementObjectSearcher
        Private Const TextPattern As String = """(?:[^""\\]|\\.)*"""
        Private Shared ReadOnly InstancePattern As New Regex("instance\s+of\s+(\w+)\s*\{((?:" & TextPattern & "|\{[^{}]*\}|[^{}""])*)\}\s*;", RegexOptions.IgnoreCase)
        Private Shared ReadOnly PropertyPattern As New Regex("(\w+)\s*=\s*(" & TextPattern & "|\{[^{}]*\}|[^;""{}]*?)\s*;")
        Private Shared ReadOnly ElementPattern As New Regex(TextPattern & "|[^,\s{}]+")
        Private Shared ReadOnly ClassPattern As New Regex("\bfrom\s+(\w+)", RegexOptions.IgnoreCase)

        Private ReadOnly _query As ObjectQuery

        Public Sub New(queryString As String)
            Me.New(New ObjectQuery(queryString))
        End Sub

        Public Sub New(query As ObjectQuery)
            _query = query
        End Sub

        Public Sub New(scope As ManagementScope, query As ObjectQuery)
            Me.New(query)
        End Sub

        Public Sub New(scope As String, queryString As String)
            Me.New(queryString)
        End Sub

        Public Function [Get]() As ManagementObjectCollection
            Dim className As String = ClassPattern.Match(_query.QueryString).Groups(1).Value
            Dim found As New List(Of ManagementObject)
            Dim repository As String = File.ReadAllText(Environment.GetEnvironmentVariable("WMI_REPOSITORY"))
            For Each instance As Match In InstancePattern.Matches(repository)
                If String.Equals(instance.Groups(1).Value, className, StringComparison.OrdinalIgnoreCase) Then
                    Dim obj As New ManagementObject()
                    For Each prop As Match In PropertyPattern.Matches(instance.Groups(2).Value)
                        obj.Properties(prop.Groups(1).Value) = ParseValue(prop.Groups(2).Value)
                    Next
                    found.Add(obj)
                End If
            Next
            Return New ManagementObjectCollection(found)
        End Function

        Private Shared Function ParseValue(text As String) As Object
            If text.StartsWith("{") Then
                Dim elements As New List(Of String)
                For Each element As Match In ElementPattern.Matches(text)
                    elements.Add(ParseValue(element.Value).ToString())
                Next
                Return elements.ToArray()
            End If
            If text.StartsWith("""") Then Return Regex.Replace(text.Substring(1, text.Length - 2), "\\(.)", "$1")
            Dim flag As Boolean, number As Long
            If Boolean.TryParse(text, flag) Then Return flag
            If Long.TryParse(text, number) Then Return number
            Return text
        End Function

        Public Sub Dispose()
        End Sub
    End Class

End Namespace
