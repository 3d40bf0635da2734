' Stand-in for WMI, Windows' management service, which Linux does not have: the members of
' System.Management that src/Form1.vb calls, answered from a MOF repository file. The file is the
' one named by the environment variable WMI_REPOSITORY, else repository.mof beside this assembly
' (stubs/repository.mof), read anew at each call that needs it. Only a MOF subset is read:
' #pragma namespace, class declarations and their property lines "type Name;" or "type Name[];".

''' <summary>The CIM type of a property, with the CIM types' documented values.</summary>
Public Enum CimType
    None = 0
    SInt8 = 16
    UInt8 = 17
    SInt16 = 2
    UInt16 = 18
    SInt32 = 3
    UInt32 = 19
    SInt64 = 20
    UInt64 = 21
    Real32 = 4
    Real64 = 5
    [Boolean] = 11
    [String] = 8
    DateTime = 101
    Reference = 102
    Char16 = 103
    [Object] = 13
End Enum

Public Class ManagementException
    Inherits Exception

    Public Sub New(message As String)
        MyBase.New(message)
    End Sub
End Class

Public Class ManagementScope
    Friend ReadOnly NamespacePath As String

    Public Sub New(path As String)
        NamespacePath = path
    End Sub
End Class

Public Class ManagementPath
    Friend ReadOnly ClassName As String

    Public Sub New(path As String)
        ClassName = path
    End Sub
End Class

Public Class ObjectGetOptions
End Class

Public Class WqlObjectQuery
    Friend ReadOnly QueryString As String

    Public Sub New(queryString As String)
        Me.QueryString = queryString
    End Sub
End Class

Public Class PropertyData
    Public ReadOnly Property Name As String
    Public ReadOnly Property IsArray As Boolean
    Public ReadOnly Property Type As CimType

    Friend Sub New(name As String, isArray As Boolean, type As CimType)
        Me.Name = name
        Me.IsArray = isArray
        Me.Type = type
    End Sub
End Class

Public Class PropertyDataCollection
    Inherits List(Of PropertyData)
End Class

Public Class ManagementObjectCollection
    Inherits List(Of ManagementObject)
End Class

Public Class ManagementObject
    Friend ReadOnly Values As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

    Default Public ReadOnly Property Item(name As String) As Object
        Get
            ' A name the object does not have throws KeyNotFoundException from this dictionary in
            ' this stub, whereas System.Management throws a ManagementException ("Not found").
            Return Values(name)
        End Get
    End Property
End Class

Public Class ManagementClass
    Inherits ManagementObject

    Private ReadOnly Scope As ManagementScope
    Private ReadOnly ClassName As String

    Public Sub New(scope As ManagementScope, path As ManagementPath, options As ObjectGetOptions)
        Me.Scope = scope
        ClassName = path.ClassName
        Values("__CLASS") = ClassName
    End Sub

    ''' <summary>
    ''' The instances of __namespace are the namespaces directly under the scope's, each with its
    ''' last part as Name. The MOF subset declares no instances of other classes.
    ''' </summary>
    Public Function GetInstances() As ManagementObjectCollection
        Dim loaded As Repository = Repository.Load()
        Dim instances As New ManagementObjectCollection()
        ' In this stub, classes other than __namespace give an empty collection once the class is
        ' found, whereas WMI returns the class's actual instances.
        If Not Repository.SameName(ClassName, "__namespace") Then
            loaded.FindClass(Scope.NamespacePath, ClassName)
            Return instances
        End If
        loaded.CheckNamespace(Scope.NamespacePath)
        For Each child In loaded.Namespaces
            Dim lastSeparator As Integer = child.LastIndexOf("\"c)
            If lastSeparator > 0 AndAlso Repository.SameName(child.Substring(0, lastSeparator), Scope.NamespacePath) Then
                Dim instance As New ManagementObject()
                instance.Values("Name") = child.Substring(lastSeparator + 1)
                instances.Add(instance)
            End If
        Next
        Return instances
    End Function

    Public ReadOnly Property Properties As PropertyDataCollection
        Get
            Return Repository.Load().FindClass(Scope.NamespacePath, ClassName).Properties
        End Get
    End Property
End Class

Public Class ManagementObjectSearcher
    Private ReadOnly Scope As ManagementScope
    Private ReadOnly Query As WqlObjectQuery

    Public Sub New(scope As ManagementScope, query As WqlObjectQuery)
        Me.Scope = scope
        Me.Query = query
    End Sub

    ''' <summary>"select * from meta_class" gives one ManagementClass for each class of the scope's namespace.</summary>
    Public Function [Get]() As ManagementObjectCollection
        ' Any query text other than this one is refused in this stub, whereas WMI accepts any
        ' valid WQL query.
        If Not Repository.SameName(Query.QueryString.Trim(), "select * from meta_class") Then
            Throw New ManagementException("Invalid query")
        End If
        Dim loaded As Repository = Repository.Load()
        loaded.CheckNamespace(Scope.NamespacePath)
        Dim classes As New ManagementObjectCollection()
        For Each declared In loaded.Classes
            If Repository.SameName(declared.NamespacePath, Scope.NamespacePath) Then
                classes.Add(New ManagementClass(Scope, New ManagementPath(declared.Name), Nothing))
            End If
        Next
        Return classes
    End Function
End Class

Friend Class DeclaredClass
    Friend NamespacePath As String
    Friend Name As String
    Friend ReadOnly Properties As New PropertyDataCollection()
End Class

''' <summary>The namespaces and classes of the MOF repository file.</summary>
Friend Class Repository
    Friend ReadOnly Namespaces As New List(Of String) From {"Root"}
    Friend ReadOnly Classes As New List(Of DeclaredClass)

    Friend Shared Function SameName(a As String, b As String) As Boolean
        Return String.Equals(a, b, StringComparison.OrdinalIgnoreCase)
    End Function

    Friend Shared Function Load() As Repository
        Dim file As String = Environment.GetEnvironmentVariable("WMI_REPOSITORY")
        If String.IsNullOrEmpty(file) Then
            file = IO.Path.Combine(IO.Path.GetDirectoryName(GetType(Repository).Assembly.Location), "repository.mof")
        End If
        Dim loaded As New Repository()
        Dim namespacePath As String = "Root"
        Dim current As DeclaredClass = Nothing
        For Each rawLine In IO.File.ReadAllLines(file)
            Dim line As String = rawLine.Trim()
            If line = "" OrElse line = "{" OrElse line.StartsWith("//") Then Continue For
            If line.StartsWith("#pragma namespace") Then
                ' ("\\\\.\\Root\\CIMV2") names Root\CIMV2 on this machine.
                namespacePath = line.Substring(line.IndexOf(""""c) + 1).TrimEnd(")"c, """"c).Replace("\\", "\")
                If namespacePath.StartsWith("\\.\") Then namespacePath = namespacePath.Substring(4)
                loaded.AddNamespace(namespacePath)
            ElseIf line.StartsWith("class ") Then
                current = New DeclaredClass With {.NamespacePath = namespacePath, .Name = line.Substring(6).TrimEnd("{"c).Trim()}
                loaded.Classes.Add(current)
            ElseIf line = "};" Then
                current = Nothing
            Else
                Dim parts As String() = line.TrimEnd(";"c).Split(New Char() {" "c, ControlChars.Tab}, StringSplitOptions.RemoveEmptyEntries)
                Dim isArray As Boolean = parts(1).EndsWith("[]")
                current.Properties.Add(New PropertyData(parts(1).Replace("[]", ""), isArray, CType([Enum].Parse(GetType(CimType), parts(0), True), CimType)))
            End If
        Next
        Return loaded
    End Function

    ''' <summary>Adds the namespace and every leading part of it, e.g. Root\CIMV2 for Root\CIMV2\Security.</summary>
    Private Sub AddNamespace(path As String)
        Dim parts As String() = path.Split("\"c)
        For count As Integer = 1 To parts.Length
            Dim leading As String = String.Join("\", parts, 0, count)
            If Not Namespaces.Exists(Function(known) SameName(known, leading)) Then Namespaces.Add(leading)
        Next
    End Sub

    Friend Sub CheckNamespace(path As String)
        If Not Namespaces.Exists(Function(known) SameName(known, path)) Then Throw New ManagementException("Invalid namespace")
    End Sub

    Friend Function FindClass(namespacePath As String, name As String) As DeclaredClass
        CheckNamespace(namespacePath)
        Dim found As DeclaredClass = Classes.Find(Function(declared) SameName(declared.NamespacePath, namespacePath) AndAlso SameName(declared.Name, name))
        If found Is Nothing Then Throw New ManagementException("Not found")
        Return found
    End Function
End Class
