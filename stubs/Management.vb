' Stand-in for System.Management (WMI), a Windows service this machine does not have. It holds only
' the members the program calls, and answers a WQL SELECT on Win32_ComputerSystemProduct from this
' machine's own identity: the DMI product UUID where it is readable, else /etc/machine-id.
Imports System.IO
Imports System.Text.RegularExpressions

Namespace Global.System.Management

    Public Class ManagementScope
        Public Sub New(path As String)
        End Sub

        ''' <summary>
        ''' Does nothing in this stub; the real Connect attaches to the WMI namespace named by the
        ''' scope's path.
        ''' </summary>
        Public Sub Connect()
        End Sub
    End Class

    Public Class SelectQuery
        Public ReadOnly QueryString As String

        Public Sub New(queryString As String)
            Me.QueryString = queryString
        End Sub
    End Class

    Public Class ManagementObjectSearcher
        Private ReadOnly query As SelectQuery

        Public Sub New(scope As ManagementScope, query As SelectQuery)
            Me.query = query
        End Sub

        Public Function [Get]() As List(Of ManagementObject)
            Dim parts As Match = Regex.Match(query.QueryString, "^\s*SELECT\s+(.+?)\s+FROM\s+(\w+)\s*$", RegexOptions.IgnoreCase)
            If Not parts.Success Then Throw New ArgumentException("Invalid query: " & query.QueryString)
            Dim found As New List(Of ManagementObject)
            ' Only Win32_ComputerSystemProduct yields an object here, with UUID as its one
            ' property; other classes give an empty list, where WMI returns their instances.
            If String.Equals(parts.Groups(2).Value, "Win32_ComputerSystemProduct", StringComparison.OrdinalIgnoreCase) Then
                Dim selected As String() = parts.Groups(1).Value.Split(","c).Select(Function(name) name.Trim()).ToArray()
                Dim product As New ManagementObject
                If selected.Contains("*") OrElse selected.Contains("UUID", StringComparer.OrdinalIgnoreCase) Then product.Properties("UUID") = MachineUUID()
                found.Add(product)
            End If
            Return found
        End Function

        Private Shared Function MachineUUID() As String
            Try
                Return File.ReadAllText("/sys/class/dmi/id/product_uuid").Trim().ToUpperInvariant()
            Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is UnauthorizedAccessException
                Return New Guid(File.ReadAllText("/etc/machine-id").Trim()).ToString().ToUpperInvariant()
            End Try
        End Function
    End Class

    Public Class ManagementObject
        Friend ReadOnly Properties As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

        Default Public ReadOnly Property Item(propertyName As String) As Object
            Get
                If Not Properties.ContainsKey(propertyName) Then Throw New ArgumentException("Not found: " & propertyName)
                Return Properties(propertyName)
            End Get
        End Property
    End Class

End Namespace
