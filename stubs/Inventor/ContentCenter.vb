' A stand-in for the Inventor host's Content Center: ContentCenter.txt in the projects folder
' holds one "family=current revision" line for each family.

Public Class ContentCenter
    Private ReadOnly strTable As String
    Private ReadOnly oFileLocations As FileLocations

    Friend Sub New(ByVal strFile As String, ByVal oLocations As FileLocations)
        strTable = strFile
        oFileLocations = oLocations
    End Sub

    ''' <summary>
    ''' "v3#F#" is family F and "v3#F#M" is its member M. A family that the table does not hold
    ''' throws, as the host does.
    ''' </summary>
    Public Function GetContentObject(ByVal ContentIdentifier As String, Optional ByVal Version As String = "") As Object
        Dim strParts() As String = ContentIdentifier.Split("#"c)
        Dim strRevisions As List(Of String) = KeyValueFile.Values(strTable, strParts(1))
        If strRevisions.Count = 0 Then Throw New ArgumentException("The Content Center has no family " & strParts(1) & ".")
        Dim oFamily As New ContentFamily(strParts(1), strRevisions(0), oFileLocations)
        If strParts(2) = "" Then Return oFamily
        Return New ContentTableRow(strParts(2))
    End Function
End Class

Public Class ContentFamily
    Private ReadOnly strFamily As String
    Private ReadOnly oFileLocations As FileLocations
    Public ReadOnly Property RevisionId As String

    Friend Sub New(ByVal strName As String, ByVal strRevision As String, ByVal oLocations As FileLocations)
        strFamily = strName
        RevisionId = strRevision
        oFileLocations = oLocations
    End Sub

    ''' <summary>
    ''' The member's part files in the active project's folders are made again at the family's
    ''' current revision.
    ''' </summary>
    Public Sub CreateMember(ByVal Row As Object)
        Dim oRow As ContentTableRow = Row
        For Each strFolder As String In oFileLocations.Folders()
            For Each strFile As String In Directory.GetFiles(strFolder, "*.ipt", SearchOption.AllDirectories)
                If KeyValueFile.Value(strFile, "Family") = strFamily AndAlso KeyValueFile.Value(strFile, "Member") = oRow.strMember Then
                    KeyValueFile.SetValue(strFile, "Revision", RevisionId)
                End If
            Next
        Next
    End Sub
End Class

''' <summary>
''' One member of a family, as GetContentObject gives it.
''' </summary>
Friend Class ContentTableRow
    Friend ReadOnly strMember As String

    Friend Sub New(ByVal strMemberId As String)
        strMember = strMemberId
    End Sub
End Class
