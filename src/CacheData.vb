''' <summary>
''' This holds what the project cache keeps for one assembly file: its check state, the result of
''' its last cleaning, and the name and full path shown in the list.
''' </summary>
Public Class CacheData
    Public bChecked As Boolean
    Public strUpdateStatus As String
    Public strDisplayName As String
    Public strFullFileName As String
End Class
