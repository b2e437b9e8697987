''' <summary>
''' This small window shows how many assembly files of a project have been opened so far.
''' </summary>
Public Class ProgressIndicatorForm

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

End Class
