' A stand-in for the Inventor host's documents: each is read from its plain Key=Value file when it
' is asked for a value, so it always shows what is on disk.

''' <summary>
''' The documents open in the host.
''' </summary>
Public Class Documents
    Implements IEnumerable

    Private ReadOnly oOpen As New List(Of Document)

    ''' <summary>
    ''' The walk goes over a copy, so documents may be closed while it runs.
    ''' </summary>
    Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return oOpen.ToArray().GetEnumerator()
    End Function

    Public Function Open(ByVal FullFileName As String, Optional ByVal OpenVisible As Boolean = True) As Document
        Dim oDocument As Document = Load(FullFileName)
        oOpen.Add(oDocument)
        Return oDocument
    End Function

    ''' <summary>
    ''' An .iam is an assembly; any other file is a part. A missing file throws.
    ''' </summary>
    Friend Function Load(ByVal FullFileName As String) As Document
        Dim strPath As String = KeyValueFile.LocalPath(FullFileName)
        If Not File.Exists(strPath) Then Throw New FileNotFoundException("The file was not found.", FullFileName)
        If strPath.EndsWith(".iam", StringComparison.OrdinalIgnoreCase) Then Return New AssemblyDocument(strPath, Me)
        Return New Document(strPath, Me)
    End Function

    Friend Sub Remove(ByVal oDocument As Document)
        oOpen.Remove(oDocument)
    End Sub
End Class

Public Class Document
    Friend ReadOnly strPath As String
    Friend ReadOnly oDocuments As Documents

    Friend Sub New(ByVal strFile As String, ByVal oOwner As Documents)
        strPath = strFile
        oDocuments = oOwner
    End Sub

    ''' <summary>
    ''' The full path, written with backslashes as the host reports it.
    ''' </summary>
    Public ReadOnly Property FullFileName As String
        Get
            Return strPath.Replace(Path.DirectorySeparatorChar, "\"c)
        End Get
    End Property

    Public ReadOnly Property SubType As String
        Get
            Return KeyValueFile.Value(strPath, "SubType")
        End Get
    End Property

    Public ReadOnly Property ComponentDefinition As ComponentDefinition
        Get
            Return New ComponentDefinition(Me)
        End Get
    End Property

    ''' <summary>
    ''' The host has one property set here, "Content Library Component Properties", whose items
    ''' 3, 4 and 8 are the family, the revision and the member id; any other name throws.
    ''' </summary>
    Public ReadOnly Property PropertySets As Dictionary(Of String, Dictionary(Of Integer, [Property]))
        Get
            Dim oSet As New Dictionary(Of Integer, [Property]) From {
                {3, New [Property](strPath, "Family")},
                {4, New [Property](strPath, "Revision")},
                {8, New [Property](strPath, "Member")}}
            Return New Dictionary(Of String, Dictionary(Of Integer, [Property])) From {
                {"Content Library Component Properties", oSet}}
        End Get
    End Property

    Public Sub Close(Optional ByVal SkipSave As Boolean = False)
        oDocuments.Remove(Me)
    End Sub
End Class

Public Class AssemblyDocument
    Inherits Document

    Friend Sub New(ByVal strFile As String, ByVal oOwner As Documents)
        MyBase.New(strFile, oOwner)
    End Sub

    ''' <summary>
    ''' Every occurrence, at any depth, is loaded again from its file; a missing one throws unless
    ''' errors are accepted.
    ''' </summary>
    Public Sub Update2(Optional ByVal AcceptErrorsAndContinue As Boolean = False)
        Try
            ComponentDefinition.Resolve()
        Catch ex As IOException When AcceptErrorsAndContinue
        End Try
    End Sub

    ''' <summary>
    ''' The document holds nothing that is not on disk, so its lines are written back as they are.
    ''' </summary>
    Public Sub Save()
        File.WriteAllLines(strPath, File.ReadAllLines(strPath))
    End Sub
End Class

Public Class ComponentDefinition
    Private ReadOnly oDocument As Document

    Friend Sub New(ByVal oOwner As Document)
        oDocument = oOwner
    End Sub

    Public ReadOnly Property Document As Object
        Get
            Return oDocument
        End Get
    End Property

    Public ReadOnly Property IsContentMember As Boolean
        Get
            Return KeyValueFile.Value(oDocument.strPath, "Family") <> ""
        End Get
    End Property

    ''' <summary>
    ''' One occurrence for each Occurrence= line, naming a part or a sub-assembly.
    ''' </summary>
    Public ReadOnly Property Occurrences As List(Of ComponentOccurrence)
        Get
            Dim oFound As New List(Of ComponentOccurrence)
            For Each strName As String In KeyValueFile.Values(oDocument.strPath, "Occurrence")
                Dim oReferenced As Document = oDocument.oDocuments.Load(KeyValueFile.Resolve(oDocument.strPath, strName))
                oFound.Add(New ComponentOccurrence(Path.GetFileNameWithoutExtension(strName), oReferenced.ComponentDefinition))
            Next
            Return oFound
        End Get
    End Property

    Friend Sub Resolve()
        For Each oOccurrence As ComponentOccurrence In Occurrences
            oOccurrence.Definition.Resolve()
        Next
    End Sub
End Class

Public Class ComponentOccurrence
    Public ReadOnly Property Name As String
    Public ReadOnly Property Definition As ComponentDefinition

    Friend Sub New(ByVal strName As String, ByVal oDefinition As ComponentDefinition)
        Name = strName
        Definition = oDefinition
    End Sub

    Public ReadOnly Property SubOccurrences As List(Of ComponentOccurrence)
        Get
            Return Definition.Occurrences
        End Get
    End Property
End Class

Public Class [Property]
    Private ReadOnly strPath As String
    Private ReadOnly strKey As String

    Friend Sub New(ByVal strFile As String, ByVal strName As String)
        strPath = strFile
        strKey = strName
    End Sub

    Public ReadOnly Property Value As String
        Get
            Return KeyValueFile.Value(strPath, strKey)
        End Get
    End Property
End Class
