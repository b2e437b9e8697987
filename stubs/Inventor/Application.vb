' A stand-in for the Inventor host, not the host itself: CCCleaner reaches it through
' CreateObject("Inventor.Application"), and it does the host's part on the plain Key=Value files
' that README.md describes. The projects folder is named by INVENTOR_PROJECTS (default: the current
' folder).

<System.Runtime.InteropServices.ProgId("Inventor.Application")>
Public Class Application
    Public Property Visible As Boolean
    Public Property SilentOperation As Boolean
    Public ReadOnly Property FileLocations As FileLocations
    Public ReadOnly Property Documents As New Documents
    Public ReadOnly Property ContentCenter As ContentCenter

    Public Sub New()
        Dim strFolder As String = Environment.GetEnvironmentVariable("INVENTOR_PROJECTS")
        If String.IsNullOrEmpty(strFolder) Then strFolder = Directory.GetCurrentDirectory()
        strFolder = KeyValueFile.LocalPath(strFolder)
        FileLocations = New FileLocations(strFolder)
        ContentCenter = New ContentCenter(Path.Combine(strFolder, "ContentCenter.txt"), FileLocations)
    End Sub

    ''' <summary>
    ''' The host closes its documents when it quits.
    ''' </summary>
    Public Sub Quit()
        For Each oDocument As Document In Documents
            oDocument.Close(True)
        Next
    End Sub
End Class

''' <summary>
''' The projects of the projects folder, and the folders of the active one.
''' </summary>
Public Class FileLocations
    Private ReadOnly strProjectsFolder As String
    Private strProject As String

    Friend Sub New(ByVal strFolder As String)
        strProjectsFolder = strFolder
        Dim strProjects() As String = Projects()
        strProject = If(strProjects.Length > 0, strProjects(0), "")
    End Sub

    Private Function Projects() As String()
        Dim strProjects() As String = Directory.GetFiles(strProjectsFolder, "*.ipj")
        Array.Sort(strProjects, StringComparer.Ordinal)
        Return strProjects
    End Function

    Public Property FileLocationsFile As String
        Get
            Return strProject
        End Get
        Set(ByVal value As String)
            strProject = KeyValueFile.LocalPath(value)
        End Set
    End Property

    Public Sub ProjectFiles(ByRef Count As Integer, ByRef FullFileNames As Array)
        FullFileNames = Projects()
        Count = FullFileNames.Length
    End Sub

    Public ReadOnly Property Workspace As String
        Get
            Dim strPaths As List(Of String) = Resolved("Workspace")
            Return If(strPaths.Count > 0, strPaths(0), "")
        End Get
    End Property

    Public Sub Workgroups(ByRef Count As Long, ByRef Names As Array, ByRef Paths As Array)
        Names = KeyValueFile.Values(strProject, "Workgroup").ToArray()
        Paths = Resolved("Workgroup").ToArray()
        Count = Names.Length
    End Sub

    Public Sub Libraries(ByRef Count As Long, ByRef Names As Array, ByRef Paths As Array)
        Names = KeyValueFile.Values(strProject, "Library").ToArray()
        Paths = Resolved("Library").ToArray()
        Count = Names.Length
    End Sub

    Private Function Resolved(ByVal strKey As String) As List(Of String)
        Dim strPaths As New List(Of String)
        For Each strName As String In KeyValueFile.Values(strProject, strKey)
            strPaths.Add(KeyValueFile.Resolve(strProject, strName))
        Next
        Return strPaths
    End Function

    ''' <summary>
    ''' The active project's workspace, workgroup and library folders.
    ''' </summary>
    Friend Function Folders() As List(Of String)
        Dim strFolders As List(Of String) = Resolved("Workspace")
        strFolders.AddRange(Resolved("Workgroup"))
        strFolders.AddRange(Resolved("Library"))
        Return strFolders
    End Function
End Class

''' <summary>
''' The stand-in's files hold one Key=Value pair a line, with paths relative to the file's folder.
''' </summary>
Friend Module KeyValueFile
    ''' <summary>
    ''' A path handed in may use either separator; this gives its full path in this machine's form.
    ''' </summary>
    Friend Function LocalPath(ByVal strPath As String) As String
        Return Path.GetFullPath(strPath.Replace("\"c, Path.DirectorySeparatorChar))
    End Function

    Friend Function Resolve(ByVal strFile As String, ByVal strRelative As String) As String
        Return LocalPath(Path.Combine(Path.GetDirectoryName(strFile), strRelative.Replace("\"c, Path.DirectorySeparatorChar)))
    End Function

    Friend Function Values(ByVal strFile As String, ByVal strKey As String) As List(Of String)
        Dim strFound As New List(Of String)
        For Each strLine As String In File.ReadAllLines(strFile)
            If strLine.StartsWith(strKey & "=") Then strFound.Add(strLine.Substring(strKey.Length + 1).Trim())
        Next
        Return strFound
    End Function

    Friend Function Value(ByVal strFile As String, ByVal strKey As String) As String
        Dim strFound As List(Of String) = Values(strFile, strKey)
        Return If(strFound.Count > 0, strFound(0), "")
    End Function

    ''' <summary>
    ''' Every line of the key gets the new value; a file without one gets it added.
    ''' </summary>
    Friend Sub SetValue(ByVal strFile As String, ByVal strKey As String, ByVal strValue As String)
        Dim strLines As New List(Of String)(File.ReadAllLines(strFile))
        Dim bFound As Boolean
        For i As Integer = 0 To strLines.Count - 1
            If strLines(i).StartsWith(strKey & "=") Then
                strLines(i) = strKey & "=" & strValue
                bFound = True
            End If
        Next
        If Not bFound Then strLines.Add(strKey & "=" & strValue)
        File.WriteAllLines(strFile, strLines)
    End Sub
End Module
