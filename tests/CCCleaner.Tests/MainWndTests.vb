''' <summary>
''' Each test writes two projects in the stand-in host's formats, then uses the main window as a
''' user would. Project A has a workspace (with an OldVersions folder), a workgroup and a library;
''' project B is empty.
''' </summary>
Public Class MainWndTests
    Implements IDisposable

    ''' <summary>
    ''' Each test gets its own random folder under the temp path, so tests never share project
    ''' files; Dispose deletes the folder with everything in it.
    ''' </summary>
    Private ReadOnly strFolder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Private ReadOnly oForm As MainWnd

    Public Sub New()
        ' With ordinal sorting, A.ipj comes before B.ipj, so FileLocations makes A the active
        ' project at start; B.ipj has no lines and so names no folders.
        Write("A.ipj", "Workspace=ws", "Workgroup=wg", "Library=lib")
        Write("B.ipj")
        ' Bolt and Nut are at revision 2, so their parts at revision 1 are out of date, while
        ' Screw's revision 3 matches its part; Washer has no line, so GetContentObject throws for
        ' it.
        Write("ContentCenter.txt", "Bolt=2", "Nut=2", "Screw=3")
        ' Kit.iam lies outside the project's three folders, but nut.ipt is still reached through
        ' it and is found in ws when the member is made again.
        Write("ws/Top.iam", "Occurrence=bolt.ipt", "Occurrence=screw.ipt", "Occurrence=../kit/Kit.iam")
        Write("kit/Kit.iam", "Occurrence=../ws/nut.ipt")
        ' The path is resolved against ws/sub, so it names ws/washer.ipt.
        Write("ws/sub/Bad.iam", "Occurrence=../washer.ipt")
        Write("ws/OldVersions/Top.iam", "Occurrence=../bolt.ipt")
        Write("wg/Group.iam")
        Write("lib/Lib.iam")
        Write("ws/bolt.ipt", "SubType=part", "Family=Bolt", "Revision=1", "Member=M6")
        Write("ws/nut.ipt", "SubType=part", "Family=Nut", "Revision=1", "Member=M8")
        Write("ws/screw.ipt", "SubType=part", "Family=Screw", "Revision=3", "Member=M4")
        Write("ws/washer.ipt", "SubType=part", "Family=Washer", "Revision=1", "Member=A")
        ' Application reads this variable in its constructor, so it must be set before the window
        ' is created.
        Environment.SetEnvironmentVariable("INVENTOR_PROJECTS", strFolder)
        oForm = New MainWnd()
        oForm.Show()
    End Sub

    ''' <summary>
    ''' A test that clicks btClose has already disposed the form, so Close is called only when it
    ''' has not.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If Not oForm.IsDisposed Then oForm.Close()
        Directory.Delete(strFolder, True)
    End Sub

    Private Sub Write(ByVal strName As String, ByVal ParamArray strLines() As String)
        Dim strFile As String = Path.Combine(strFolder, strName)
        Directory.CreateDirectory(Path.GetDirectoryName(strFile))
        File.WriteAllLines(strFile, strLines)
    End Sub

    Private Sub Choose(ByVal strProject As String)
        ' FindString matches by prefix, so the active project's entry is found by its bare path
        ' even with its suffix.
        oForm.cbProjectPath.SelectedIndex = oForm.cbProjectPath.FindString(Path.Combine(strFolder, strProject))
    End Sub

    Private Function Row(ByVal strName As String) As ListViewItem
        ' Column 1 holds the file name and column 2 its folder; Single fails the test if the name
        ' is missing or appears twice.
        Return oForm.lvDrawData.Items.Cast(Of ListViewItem)().Single(Function(r) r.SubItems(1).Text = strName)
    End Function

    Private Function Names() As String()
        Return oForm.lvDrawData.Items.Cast(Of ListViewItem)().Select(Function(r) r.SubItems(1).Text).ToArray()
    End Function

    <Fact>
    Public Sub Start_ListsTheHostsProjectsWithTheActiveOneMarked()
        Assert.Equal(New Object() {"Please select a project file...", Path.Combine(strFolder, "B.ipj"),
                                   Path.Combine(strFolder, "A.ipj") & " --- (ACTIVE PROJECT)"},
                     oForm.cbProjectPath.Items.Cast(Of Object)().ToArray())
        Assert.Equal(0, oForm.cbProjectPath.SelectedIndex)
    End Sub

    <Fact>
    Public Sub ChooseProject_ListsItsAssembliesButNotOldVersions()
        Choose("A.ipj")

        ' Row order is not fixed here, so the names are sorted first; listing OldVersions/Top.iam
        ' would make Top.iam appear twice.
        Assert.Equal({"Bad.iam", "Group.iam", "Lib.iam", "Top.iam"}, Names().OrderBy(Function(n) n))
        ' The folder column uses backslashes, so the expected path is converted the same way on
        ' any platform.
        Assert.Equal(Path.Combine(strFolder, "ws").Replace(Path.DirectorySeparatorChar, "\"c), Row("Top.iam").SubItems(2).Text)
        Assert.True(oForm.lvDrawData.Items.Cast(Of ListViewItem)().All(Function(r) r.Checked))
        Assert.Equal("No of assembly files in project = 4", oForm.LabelNoiParts.Text)
    End Sub

    <Fact>
    Public Sub ChooseScannedProject_RestoresRowsFromTheCacheWithoutOpeningFiles()
        Choose("A.ipj")
        ' An assembly that can no longer be opened is marked red and left checked.
        File.Delete(Path.Combine(strFolder, "lib/Lib.iam"))
        ' Opening the deleted Lib.iam throws, so its row turns red and stays checked.
        oForm.btUpdate.PerformClick()
        ' Once every assembly is gone, rows can only come back from the cache.
        For Each strFile As String In Directory.GetFiles(strFolder, "*.iam", SearchOption.AllDirectories)
            File.Delete(strFile)
        Next

        Choose("B.ipj")
        Choose("A.ipj")

        Assert.Equal(4, oForm.lvDrawData.Items.Count)
        Assert.Equal({False, False, False, True}, {Row("Top.iam").Checked, Row("Bad.iam").Checked, Row("Group.iam").Checked, Row("Lib.iam").Checked})
        Assert.Equal({Color.GreenYellow, Color.Red, Color.GreenYellow, Color.Red}, {Row("Top.iam").BackColor, Row("Bad.iam").BackColor, Row("Group.iam").BackColor, Row("Lib.iam").BackColor})
    End Sub

    <Fact>
    Public Sub ChooseScannedProject_CleansItUnderItsOwnProject()
        ' Choosing B in between switches the host's active project, and CreateMember searches only
        ' the active project's folders, so bolt.ipt is rewritten only if A is made active again.
        Choose("A.ipj")
        Choose("B.ipj")
        Choose("A.ipj")

        oForm.btUpdate.PerformClick()

        Assert.Contains("Revision=2", File.ReadAllLines(Path.Combine(strFolder, "ws/bolt.ipt")))
    End Sub

    <Fact>
    Public Sub RefreshList_RescansTheProject()
        Choose("A.ipj")
        ' New.iam is written after the first scan, so only a rescan can list it.
        Write("wg/New.iam")

        oForm.btnRefresh.PerformClick()

        Assert.Equal({"Bad.iam", "Group.iam", "Lib.iam", "New.iam", "Top.iam"}, Names().OrderBy(Function(n) n))
        Assert.Equal("No of assembly files in project = 5", oForm.LabelNoiParts.Text)
    End Sub

    <Fact>
    Public Sub StartCleaning_RegeneratesOutOfDatePartsAtAnyDepth()
        Choose("A.ipj")
        Dim strScrew As String = Path.Combine(strFolder, "ws/screw.ipt")
        ' SetValue would rewrite the file and change this fixed time, so an unchanged time shows
        ' the screw was skipped.
        File.SetLastWriteTimeUtc(strScrew, New DateTime(2000, 1, 1))

        oForm.btUpdate.PerformClick()

        Assert.Contains("Revision=2", File.ReadAllLines(Path.Combine(strFolder, "ws/bolt.ipt")))
        ' The nut is reached through the sub-assembly Kit.iam.
        Assert.Contains("Revision=2", File.ReadAllLines(Path.Combine(strFolder, "ws/nut.ipt")))
        ' The screw is at its family's revision already.
        Assert.Equal(New DateTime(2000, 1, 1), File.GetLastWriteTimeUtc(strScrew))
        ' A cleaned row turns green and is unchecked.
        Assert.Equal(Color.GreenYellow, Row("Top.iam").BackColor)
        Assert.False(Row("Top.iam").Checked)
        ' The washer's family is unknown to the Content Center.
        Assert.Equal(Color.Red, Row("Bad.iam").BackColor)
        Assert.False(Row("Bad.iam").Checked)
    End Sub

    <Fact>
    Public Sub ChoosePlaceholder_ClearsTheListAndCleansNothing()
        Choose("A.ipj")
        ' Index 0 is the placeholder entry.
        oForm.cbProjectPath.SelectedIndex = 0

        oForm.btUpdate.PerformClick()

        Assert.Equal(0, oForm.lvDrawData.Items.Count)
        Assert.Contains("Revision=1", File.ReadAllLines(Path.Combine(strFolder, "ws/bolt.ipt")))
    End Sub

    <Fact>
    Public Sub ColumnClick_SortsTheRowsByThatColumn()
        Choose("A.ipj")
        ' OnColumnClick is protected on ListView, so it is called through reflection to raise
        ' ColumnClick as a header click would.
        Dim oClick As Reflection.MethodInfo = GetType(ListView).GetMethod("OnColumnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)

        oClick.Invoke(oForm.lvDrawData, {New ColumnClickEventArgs(1)})
        Assert.Equal({"Bad.iam", "Group.iam", "Lib.iam", "Top.iam"}, Names())

        oClick.Invoke(oForm.lvDrawData, {New ColumnClickEventArgs(2)})
        ' By folder text, lib sorts before wg, wg before ws, and ws before ws/sub, because a
        ' shorter prefix sorts first.
        Assert.Equal({"Lib.iam", "Group.iam", "Top.iam", "Bad.iam"}, Names())
    End Sub

    <Fact>
    Public Sub SelectAllAndDeselectAll_CheckAndUncheckEveryRow()
        Choose("A.ipj")

        oForm.btDeselectAll.PerformClick()
        Assert.True(oForm.lvDrawData.Items.Cast(Of ListViewItem)().All(Function(r) Not r.Checked))

        oForm.btSelectAll.PerformClick()
        Assert.True(oForm.lvDrawData.Items.Cast(Of ListViewItem)().All(Function(r) r.Checked))
    End Sub

    <Fact>
    Public Sub Close_RestoresTheHostsOriginalProject()
        Choose("A.ipj")
        Choose("B.ipj")
        ' oApp is a private field of MainWnd, so it is read through reflection.
        Dim oApp As Inventor.Application = GetType(MainWnd).GetField("oApp", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(oForm)
        Assert.Equal(Path.Combine(strFolder, "B.ipj"), oApp.FileLocations.FileLocationsFile)

        oForm.btClose.PerformClick()

        ' A.ipj was the host's active project when the window opened.
        Assert.Equal(Path.Combine(strFolder, "A.ipj"), oApp.FileLocations.FileLocationsFile)
    End Sub
End Class
