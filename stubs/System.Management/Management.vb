' Stand-in for System.Management off Windows: WMI, the Windows service behind it, is not here,
' and Mono's System.Management is not implemented. It holds only what the program calls. Its
' instances come from a plain text file whose path is in the environment variable WMI_REPOSITORY:
' a line [ClassName] starts an instance, and each Name=Value line after it is one of its
' properties. Class and property names match ignoring case, as WMI does.

Imports System.IO

Namespace System.Management

    Public Class SelectQuery
        Friend ReadOnly ClassName As String

        Public Sub New(ByVal queryOrClassName As String)
            ClassName = queryOrClassName
        End Sub
    End Class

    Public Class ManagementObject
        Private ReadOnly properties As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

        Default Public ReadOnly Property Item(ByVal propertyName As String) As Object
            Get
                Return properties(propertyName)
            End Get
        End Property

        Friend Sub SetProperty(ByVal name As String, ByVal value As String)
            properties(name) = value
        End Sub
    End Class

    Public Class ManagementObjectSearcher
        Private ReadOnly query As SelectQuery

        Public Sub New(ByVal query As SelectQuery)
            Me.query = query
        End Sub

        ' Every instance of the queried class in the repository, in file order.
        Public Function [Get]() As List(Of ManagementObject)
            Dim found As New List(Of ManagementObject)
            Dim path As String = Environment.GetEnvironmentVariable("WMI_REPOSITORY")
            If String.IsNullOrEmpty(path) OrElse Not File.Exists(path) Then Return found
            Dim current As ManagementObject = Nothing
            For Each rawLine As String In File.ReadAllLines(path)
                Dim line As String = rawLine.Trim()
                If line.StartsWith("[") AndAlso line.EndsWith("]") Then
                    current = Nothing
                    If String.Equals(line.Substring(1, line.Length - 2), query.ClassName, StringComparison.OrdinalIgnoreCase) Then
                        current = New ManagementObject()
                        found.Add(current)
                    End If
                ElseIf current IsNot Nothing AndAlso line.Contains("=") Then
                    Dim equals As Integer = line.IndexOf("="c)
                    current.SetProperty(line.Substring(0, equals), line.Substring(equals + 1))
                End If
            Next
            Return found
        End Function
    End Class

End Namespace
