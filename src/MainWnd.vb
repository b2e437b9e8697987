''' <summary>
''' Lists the Inventor assembly (.iam) files of a chosen project and, for the checked ones,
''' refreshes Content Center members whose family revision differs from the one recorded in the
''' part, then rebuilds and saves each assembly. Load attaches to a running Inventor or starts a
''' hidden one and fills the project combo box. Choosing a project makes it Inventor's active
''' project, scans its folders into strDrawFileNames, and opens each file to build list rows and a
''' per-project cache in oMap. The update button walks the checked rows through the occurrence tree
''' and writes each result back to that cache, which later selections use to redraw rows. Closing
''' restores the starting project and quits Inventor only if this form started it.
''' </summary>
Public Class MainWnd

    ''' <summary>
    ''' Assigned on every Scan_CC call and read by Update_content_part, so Update_content_part
    ''' depends on Scan_CC having run first.
    ''' </summary>
    Private oContentCenter As Inventor.ContentCenter
    Private oApp As Inventor.Application
    ''' <summary>
    ''' True only when Load had to create the Inventor instance, so Closing never quits a session
    ''' the user already had open.
    ''' </summary>
    Private bCloseInventorApp As Boolean
    Private oassemblydoc As Inventor.AssemblyDocument
    ''' <summary>
    ''' Keyed by project file path; each value is a SortedList keyed by full assembly path whose
    ''' values are CacheData, keeping check state and update status across project switches.
    ''' </summary>
    Private oMap As New SortedList()
    ''' <summary>
    ''' The project Inventor had active at load, restored when the form closes.
    ''' </summary>
    Private strDefaultProject As String
    ''' <summary>
    ''' Tracks which project Inventor currently has set, so documents are closed and the project
    ''' switched only when a different one is chosen.
    ''' </summary>
    Private strActiveProject As String
    ''' <summary>
    ''' Set while Load fills the combo box so the SelectedIndexChanged events raised by those
    ''' inserts and by setting index 0 are ignored.
    ''' </summary>
    Private bFirstLoad As Boolean
    ''' <summary>
    ''' Buffer of found assembly paths; it can hold spare empty slots beyond the count kept in
    ''' lNoDrawFiles.
    ''' </summary>
    Private strDrawFileNames() As String
    Private lNoDrawFiles As Long
    ''' <summary>
    ''' Exists only while a project is being scanned; GetNamesinListForActiveProject steps its bar,
    ''' so it must be created before that call.
    ''' </summary>
    Private FileProgressForm As ProgressIndicatorForm

    ''' <summary>
    ''' Stored in CacheData.strUpdateStatus and mapped to row colours when a cached project is
    ''' redrawn: white, green-yellow and red respectively.
    ''' </summary>
    Private Const NOT_UPDATED As String = "Not Updated"
    Private Const UPDATE_SUCCEEDED As String = "Cleanup Succeeded"
    Private Const UPDATE_FAILED As String = "Cleanup Failed"


    Public Declare Function FindWindowByCaption Lib "user32" (ByVal zero As IntPtr, _
    ByVal lpWindowName As String) As IntPtr

    Public Declare Function GetWindowText Lib "user32" Alias "GetWindowTextA" (ByVal hwnd As Integer, _
       ByVal lpString As String, ByVal cch As Integer) As Integer

    ''' <summary>
    ''' COM automation of Inventor and Windows Forms both require the single-threaded apartment.
    ''' </summary>
    <STAThread()> _
    Public Shared Sub Main()
        System.Windows.Forms.Application.Run(My.Forms.MainWnd)
    End Sub

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub MainWnd_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim ipCount As Integer
        Dim iCount As Integer
        Try

            ' GetActiveObject throws when no Inventor instance is running; the exception is
            ' swallowed so oApp stays Nothing and the next block starts one.
            Try
                oApp = System.Runtime.InteropServices.Marshal.GetActiveObject _
                           ("Inventor.Application")
            Catch ex As System.Exception
            End Try

            If oApp Is Nothing Then
                ' A newly created instance is kept hidden and flagged so it can be shut down on
                ' close.
                oApp = CreateObject("Inventor.Application")
                oApp.Visible = False
                bCloseInventorApp = True
            End If

            ' An empty typed array is passed, and ProjectFiles fills it and ipCount by reference.
            Dim ipjList As Array = Array.CreateInstance(GetType(String), 0)
            strDefaultProject = oApp.FileLocations.FileLocationsFile
            strActiveProject = strDefaultProject

            oApp.FileLocations.ProjectFiles(ipCount, ipjList)

            bFirstLoad = True
            ' Each project is inserted at index 0, so the list ends up in reverse order: projects
            ' A, B, C appear as prompt, C, B, A. The active one gets a suffix that the handlers
            ' strip with EndsWith and IndexOf.
            For iCount = 0 To ipCount - 1
                Dim strValue As String = CStr(ipjList.GetValue(iCount))
                If (strValue = strActiveProject) Then
                    cbProjectPath.Items.Insert(0, strValue & " --- (ACTIVE PROJECT)")
                Else
                    cbProjectPath.Items.Insert(0, strValue)
                End If

            Next
            ' The prompt sits at index 0, and every handler that reads the selection exits when it
            ' is chosen.
            cbProjectPath.Items.Insert(0, "Please select a project file...")
            cbProjectPath.SelectedIndex = 0

            bFirstLoad = False


        Catch ex As Exception
            ' Cleared on failure as well, otherwise every later selection would be ignored.
            bFirstLoad = False
            MessageBox.Show(ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Resets the path buffer, switches Inventor to strProjectFile when it is not already active,
    ''' then recursively collects .iam files from the workspace, every workgroup path and every
    ''' library path into strDrawFileNames and lNoDrawFiles.
    ''' </summary>
    Private Sub getassemblyfilesFromProject(ByVal strProjectFile As String)
        Try
            Dim localCount As Integer
            Dim lcount As Long
            Dim strWorkspace As String

            ' Two empty slots and a zero count, so paths from a previous project are overwritten
            ' rather than appended.
            ReDim strDrawFileNames(1)
            lNoDrawFiles = 0

            If (strProjectFile.CompareTo(strActiveProject) <> 0) Then
                ' Close all the files in the active project
                Dim oDocument As Inventor.Document
                ' All open documents are closed before FileLocationsFile is changed, and
                ' strActiveProject is updated to match.
                For Each oDocument In oApp.Documents
                    oDocument.Close(False)
                Next
                oApp.FileLocations.FileLocationsFile = strProjectFile
                strActiveProject = strProjectFile
            End If
            'Get the workspace for the active project file
            strWorkspace = oApp.FileLocations.Workspace

            Dim workgroupList As Array = Array.CreateInstance(GetType(String), 0)
            Dim workgrouplistpaths As Array = Array.CreateInstance(GetType(String), 0)
            ' lcount receives the count but is reused for the libraries; only the path arrays are
            ' read afterwards.
            oApp.FileLocations.Workgroups(lcount, workgroupList, workgrouplistpaths)

            Dim libList As Array = Array.CreateInstance(GetType(String), 0)
            Dim liblistpaths As Array = Array.CreateInstance(GetType(String), 0)
            oApp.FileLocations.Libraries(lcount, libList, liblistpaths)

            getassemblyfiles(strWorkspace)

            For localCount = 0 To workgrouplistpaths.Length - 1
                getassemblyfiles(workgrouplistpaths.GetValue(localCount))
            Next

            For localCount = 0 To liblistpaths.Length - 1
                getassemblyfiles(liblistpaths.GetValue(localCount))
            Next

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Depth-first scan that appends the .iam files of strRootDir and then recurses into each
    ''' subfolder except the direct "OldVersions" child. An exception in one folder, such as an
    ''' unreadable directory, ends that folder's scan silently and leaves earlier results in place.
    ''' </summary>
    Private Sub getassemblyfiles(ByVal strRootDir As String)

        Try
            Dim l_count As Long
            Dim folder As String
            Dim folderlist As String()
            Dim drawfilelist As String()
            Dim strOldVersionsDir As String

            ' An empty path is skipped outright.
            If strRootDir.Length = 0 Then
                Exit Sub
            End If
            drawfilelist = System.IO.Directory.GetFiles(strRootDir, "*.iam")
            l_count = drawfilelist.Length
            If l_count > 0 Then
                Dim itemp As Long
                ' The buffer grows only when the free slots (Length minus lNoDrawFiles) are too
                ' few. Example: Length 2, count 0, 3 files gives 3 > 2, so it is redimensioned to
                ' upper bound 2+3-1=4 (Length 5); slots 0 to 2 are filled, the count becomes 3,
                ' and two spare slots remain.
                If l_count > (strDrawFileNames.Length - lNoDrawFiles) Then
                    ReDim Preserve strDrawFileNames(strDrawFileNames.Length + l_count - 1)
                End If

                ' itemp minus lNoDrawFiles maps each buffer slot back to its index in
                ' drawfilelist.
                For itemp = lNoDrawFiles To lNoDrawFiles + l_count - 1
                    strDrawFileNames(itemp) = drawfilelist(itemp - lNoDrawFiles)
                Next

                lNoDrawFiles = lNoDrawFiles + l_count
            End If


            strOldVersionsDir = System.IO.Path.Combine(strRootDir, "OldVersions")

            folderlist = System.IO.Directory.GetDirectories(strRootDir)

            For Each folder In folderlist
                ' GetDirectories returns paths built on strRootDir, so the exact-string comparison
                ' with the combined path skips only that child; CompareTo is case-sensitive, so a
                ' differently cased folder is still scanned.
                If (folder.CompareTo(strOldVersionsDir) <> 0) Then
                    getassemblyfiles(folder)
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Opens each scanned path invisibly, adds a checked row (name, folder) and a CacheData entry
    ''' to the active project's map, then closes the file. Files that fail to open or are not
    ''' assemblies are skipped by the inner Catch, so the row count can be smaller than the number
    ''' of paths.
    ''' </summary>
    Private Sub GetNamesinListForActiveProject()

        Dim iCount As Long
        Dim oProjectfileMap As System.Collections.SortedList
        Try

            ' Gets or creates the cache map for strActiveProject, which
            ' getassemblyfilesFromProject has just set.
            If (oMap.ContainsKey(strActiveProject)) Then
                oProjectfileMap = CType(oMap(strActiveProject), System.Collections.SortedList)
            Else
                oProjectfileMap = New SortedList()
                oMap(strActiveProject) = oProjectfileMap
            End If

            'load list view
            'Read all the assembly files in the Inventor Project
            ' The spare slots beyond the lNoDrawFiles paths found are dropped.
            ReDim Preserve strDrawFileNames(lNoDrawFiles - 1)
            ' The bar's maximum is the number of paths, and each file steps it once whether or not
            ' it opens.
            FileProgressForm.FileProgressBar.Maximum = strDrawFileNames.Length
            ' SilentOperation suppresses Inventor's dialogs during the batch of opens and is
            ' switched off again after the loop.
            oApp.SilentOperation = True
            iCount = 0


            Dim strValue As String
            For Each strValue In strDrawFileNames
                Try
                    FileProgressForm.FileProgressBar.PerformStep()
                    iCount = iCount + 1
                    FileProgressForm.Text = "Processing files: " & iCount & " of " & strDrawFileNames.Length
                    Dim oAssemblyDoc2 As Inventor.AssemblyDocument
                    ' The second argument False opens the document without showing it.
                    oAssemblyDoc2 = oApp.Documents.Open(strValue, False)
                    If (Not oAssemblyDoc2 Is Nothing) Then
                        Dim lvItem As ListViewItem = New ListViewItem
                        Dim oCacheData As New CacheData
                        lvItem.Checked = True
                        oCacheData.bChecked = True
                        oCacheData.strUpdateStatus = NOT_UPDATED

                        ' Takes the text after the last backslash: "C:\P\Sub\A.iam" gives "A.iam",
                        ' whose length is the full length minus the index minus one.
                        Dim strdisplayName As String = oAssemblyDoc2.FullFileName.Substring(oAssemblyDoc2.FullFileName.LastIndexOf("\") + 1, oAssemblyDoc2.FullFileName.Length - oAssemblyDoc2.FullFileName.LastIndexOf("\") - 1)
                        ' The item's own Text (column 0) stays empty, so this becomes SubItems(1)
                        ' and the folder becomes SubItems(2); btUpdate_Click rebuilds the path
                        ' from these two.
                        lvItem.SubItems.Add(strdisplayName)
                        oCacheData.strDisplayName = strdisplayName

                        ' Removes everything from the last backslash onward, so "C:\P\Sub\A.iam"
                        ' gives "C:\P\Sub".
                        strdisplayName = oAssemblyDoc2.FullFileName.Remove(oAssemblyDoc2.FullFileName.LastIndexOf("\"), oAssemblyDoc2.FullFileName.Length - oAssemblyDoc2.FullFileName.LastIndexOf("\"))
                        lvItem.SubItems.Add(strdisplayName)
                        oCacheData.strFullFileName = oAssemblyDoc2.FullFileName

                        lvDrawData.Items.Add(lvItem)
                        ' SortedList's Item returns Nothing for a missing key. An existing entry
                        ' is overwritten, so a rescan resets that file to checked and NOT_UPDATED,
                        ' while entries for files no longer found stay in the map.
                        If (oProjectfileMap.Item(oCacheData.strFullFileName) Is Nothing) Then
                            oProjectfileMap.Add(oCacheData.strFullFileName, oCacheData)
                        Else
                            oProjectfileMap.Item(oCacheData.strFullFileName) = oCacheData
                        End If
                        oAssemblyDoc2.Close(True)

                    End If

                Catch ex As System.Exception
                End Try
            Next
            LabelNoiParts.Text = "No of assembly files in project = " & lvDrawData.Items.Count
            oApp.SilentOperation = False
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Restores the starting project, quits Inventor if this form started it, then empties the
    ''' cache. Each part has its own Try, so a failure in one still lets the later ones run.
    ''' </summary>
    Private Sub MainWnd_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Try
            Try
                oApp.SilentOperation = True
                ' Documents are closed and the project switched back only when a different project
                ' was made active.
                If (Not strDefaultProject.CompareTo(strActiveProject) = 0) Then
                    Dim oDocument As Inventor.Document
                    For Each oDocument In oApp.Documents
                        oDocument.Close(False)
                    Next
                    oApp.FileLocations.FileLocationsFile = strDefaultProject
                End If
                oApp.SilentOperation = False
            Catch ex As Exception
            End Try

            Try
                If bCloseInventorApp Then
                    oApp.Quit()
                End If
            Catch ex As Exception
            End Try

            Dim iCount As Integer
            For iCount = 0 To oMap.Count - 1
                Dim sList As System.Collections.SortedList = oMap.GetByIndex(iCount)
                sList.Clear()
            Next

            oMap.Clear()
        Catch
        End Try

    End Sub

    ''' <summary>
    ''' If the chosen .ipj already matches an entry exactly, that entry is selected; otherwise it is
    ''' inserted at the top and selected, and either way SelectedIndexChanged loads it. The active
    ''' project's entry carries a suffix, so browsing to it adds a second entry without the suffix.
    ''' </summary>
    Private Sub btBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btBrowse.Click
        Try
            OpenFileDialog1.Filter = "Inventor Project files (*.ipj)|*.ipj|All files (*.*)|*.*"

            If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
                Dim iIndex As Integer
                iIndex = cbProjectPath.FindStringExact(OpenFileDialog1.FileName)

                If iIndex <> -1 Then
                    cbProjectPath.SelectedIndex = iIndex
                Else
                    cbProjectPath.Items.Insert(0, OpenFileDialog1.FileName)
                    ' Under Mono the selection stays at index 0 through the insert, so setting
                    ' it again raises no change and the handler is called here instead.
                    If cbProjectPath.SelectedIndex = 0 Then
                        cbProjectPath_SelectedIndexChanged(cbProjectPath, EventArgs.Empty)
                    Else
                        cbProjectPath.SelectedIndex = 0
                    End If
                End If

            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btUpdate.Click
        Try
            ' The prompt and the active-project suffix are handled the same way as in the
            ' selection handler.
            Dim strSelectedProject As String = CStr(cbProjectPath.SelectedItem)
            If (strSelectedProject = "Please select a project file...") Then
                Exit Sub
            End If
            If (strSelectedProject.EndsWith(" --- (ACTIVE PROJECT)")) Then
                strSelectedProject = strSelectedProject.Substring(0, strSelectedProject.IndexOf(" --- (ACTIVE PROJECT)"))
            End If

            Dim oProjectfileMap As System.Collections.SortedList

            ' Gets or creates the map for the selected project, which the selection handler has
            ' already made the active one.
            If (oMap.ContainsKey(strSelectedProject)) Then
                oProjectfileMap = CType(oMap(strSelectedProject), System.Collections.SortedList)
            Else
                oProjectfileMap = New SortedList()
                oMap(strSelectedProject) = oProjectfileMap
            End If

            Dim localcount As Integer
            ' Processes each checked row in turn, colouring it green-yellow on success or red on
            ' failure, then copies the check state and status into the cache entry.
            For localcount = 0 To lvDrawData.Items.Count - 1
                Dim oLV As ListViewItem = lvDrawData.Items(localcount)

                If (oLV.Checked) Then
                    Try


                        ' Folder plus "\" plus name reproduces the full path split apart in
                        ' GetNamesinListForActiveProject, which is also the cache key.
                        Dim strFileName As String = oLV.SubItems(2).Text & "\" & oLV.SubItems(1).Text
                        Dim oAssemblyDoc3 As Inventor.AssemblyDocument
                        oAssemblyDoc3 = oApp.Documents.Open(strFileName, False)


                        If (oAssemblyDoc3 Is Nothing) Then
                            oLV.BackColor = System.Drawing.Color.Red
                            ' Exit Try jumps past the uncheck below, so a file that returns no
                            ' document keeps its check mark.
                            Exit Try
                        Else
                            Try
                                oApp.SilentOperation = True
                                ' Updates Content Center members throughout the assembly tree
                                ' before the rebuild and save.
                                Update_CC_parts(oAssemblyDoc3)
                                oLV.BackColor = System.Drawing.Color.GreenYellow

                                Dim strFullFileName As String = oAssemblyDoc3.FullFileName

                                ' After the member updates the document is closed and reopened by
                                ' its full name, then rebuilt with Update2(True), saved and
                                ' closed.
                                oAssemblyDoc3.Close(False)
                                oAssemblyDoc3 = oApp.Documents.Open(strFullFileName, False)
                                oAssemblyDoc3.Update2(True)
                                oAssemblyDoc3.Save()
                                oAssemblyDoc3.Close(False)

                                oApp.SilentOperation = False

                            Catch ex As Exception
                                ' Execution continues after this Catch, so the row is still
                                ' unchecked below even though it is marked failed.
                                oLV.BackColor = System.Drawing.Color.Red
                                oApp.SilentOperation = False
                                oAssemblyDoc3.Close(False)
                            End Try
                        End If

                        oLV.Checked = False
                    Catch ex As System.Exception
                        oLV.BackColor = System.Drawing.Color.Red
                    End Try

                    If Not oProjectfileMap Is Nothing Then
                        Dim oCacheData As CacheData
                        oCacheData = oProjectfileMap(oLV.SubItems(2).Text & "\" & oLV.SubItems(1).Text)
                        oCacheData.bChecked = oLV.Checked
                        ' The status comes from the row colour: red gives UPDATE_FAILED,
                        ' green-yellow gives UPDATE_SUCCEEDED, and any other colour leaves the
                        ' stored status unchanged.
                        If (oLV.BackColor.Equals(System.Drawing.Color.Red)) Then
                            oCacheData.strUpdateStatus = UPDATE_FAILED
                        ElseIf (oLV.BackColor.Equals(System.Drawing.Color.GreenYellow)) Then
                            oCacheData.strUpdateStatus = UPDATE_SUCCEEDED
                        End If
                        oProjectfileMap(oLV.SubItems(2).Text & "\" & oLV.SubItems(1).Text) = oCacheData

                        'Don't wait
                        System.Windows.Forms.Application.DoEvents()

                    End If
                End If

            Next
        Catch ex As System.Exception
        End Try

    End Sub


    ''' <summary>
    ''' Clears the list, ignores the prompt, strips the active suffix, then either redraws a cached
    ''' project from oMap or scans and opens every file behind a progress form.
    ''' </summary>
    Private Sub cbProjectPath_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbProjectPath.SelectedIndexChanged
        If (bFirstLoad) Then 'Skip event handling for first time.
            Exit Sub
        End If

        lvDrawData.Items.Clear()
        Dim strSelectedProject As String = CStr(cbProjectPath.SelectedItem)
        If (strSelectedProject = "Please select a project file...") Then
            Exit Sub
        End If
        If (strSelectedProject.EndsWith(" --- (ACTIVE PROJECT)")) Then
            strSelectedProject = strSelectedProject.Substring(0, strSelectedProject.IndexOf(" --- (ACTIVE PROJECT)"))
        End If

        ' A project already scanned is rebuilt from the cache without opening files, once Inventor
        ' has it active again. Refresh always rescans.
        If oMap.ContainsKey(strSelectedProject) Then
            ' This call makes Inventor switch to the cached project and updates strActiveProject;
            ' the paths it collects are not used here.
            getassemblyfilesFromProject(strSelectedProject)
            'Get the map that stores information of
            'this project and populate the listview control
            Try
                Dim oProjectfileMap As System.Collections.SortedList
                oProjectfileMap = CType(oMap(strSelectedProject), System.Collections.SortedList)
                Dim iCount As Integer
                ' SortedList iterates in key order, so redrawn rows appear sorted by full path
                ' rather than in scan order.
                For iCount = 0 To oProjectfileMap.Count - 1
                    Try
                        Dim oCacheData As CacheData
                        oCacheData = oProjectfileMap.GetByIndex(iCount)
                        Dim lvItem As New ListViewItem
                        lvItem.Checked = oCacheData.bChecked
                        If (oCacheData.strUpdateStatus = UPDATE_FAILED) Then
                            lvItem.BackColor = Color.Red
                        ElseIf ((oCacheData.strUpdateStatus = UPDATE_SUCCEEDED)) Then
                            lvItem.BackColor = Color.GreenYellow
                        ElseIf (oCacheData.strUpdateStatus = NOT_UPDATED) Then
                            lvItem.BackColor = Color.White
                        End If
                        lvItem.SubItems.Add(oCacheData.strDisplayName)
                        ' Folder column derived the same way as when the file was first opened.
                        Dim strdisplayName As String = oCacheData.strFullFileName.Remove(oCacheData.strFullFileName.LastIndexOf("\"), oCacheData.strFullFileName.Length - oCacheData.strFullFileName.LastIndexOf("\"))
                        lvItem.SubItems.Add(strdisplayName)
                        lvDrawData.Items.Add(lvItem)
                    Catch ex As System.Exception

                    End Try
                Next
                LabelNoiParts.Text = "No of assembly files in project = " & lvDrawData.Items.Count
            Catch ex As System.Exception
            End Try
        Else
            Try
                ' The progress form must exist before GetNamesinListForActiveProject runs; it is
                ' closed and released once the scan finishes.
                FileProgressForm = New ProgressIndicatorForm
                FileProgressForm.Show()
                getassemblyfilesFromProject(strSelectedProject)
                GetNamesinListForActiveProject()
                FileProgressForm.Close()
                FileProgressForm = Nothing
            Catch ex As System.Exception
            End Try

        End If
    End Sub

    ''' <summary>
    ''' Only changes the rows' check marks; the cache picks up check state when the update button
    ''' runs.
    ''' </summary>
    Private Sub btSelectAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btSelectAll.Click
        Try
            Dim itm As ListViewItem
            For Each itm In lvDrawData.Items
                itm.Checked = True
            Next
        Catch ex As System.Exception
        End Try
    End Sub

    Private Sub btDeselectAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btDeselectAll.Click
        Try
            Dim itm As ListViewItem
            For Each itm In lvDrawData.Items
                itm.Checked = False
            Next
        Catch ex As System.Exception
        End Try
    End Sub

    Private Sub btClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Each click replaces the sorter with one for the clicked column index and re-sorts the list.
    ''' </summary>
    Private Sub lvDrawData_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lvDrawData.ColumnClick
        lvDrawData.ListViewItemSorter = New ListViewItemComparer(e.Column)
        lvDrawData.Sort()
    End Sub

    ''' <summary>
    ''' Always rescans and reopens every file. Existing cache entries are overwritten with fresh
    ''' checked, NOT_UPDATED data, so earlier results are lost for files that are found again.
    ''' </summary>
    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        lvDrawData.Items.Clear()
        Dim strSelectedProject As String = CStr(cbProjectPath.SelectedItem)
        If (strSelectedProject = "Please select a project file...") Then
            Exit Sub
        End If
        If (strSelectedProject.EndsWith(" --- (ACTIVE PROJECT)")) Then
            strSelectedProject = strSelectedProject.Substring(0, strSelectedProject.IndexOf(" --- (ACTIVE PROJECT)"))
        End If

        Try
            FileProgressForm = New ProgressIndicatorForm
            FileProgressForm.Show()
            getassemblyfilesFromProject(strSelectedProject)
            GetNamesinListForActiveProject()
            FileProgressForm.Close()
            FileProgressForm = Nothing
        Catch ex As System.Exception
        End Try

    End Sub

    ' This sub routine updates the Content Center parts within an assembly document.

    Public Sub Update_CC_parts(ByVal oDoc As Inventor.AssemblyDocument)

        ' Walks the top-level occurrences: a leaf is checked for Content Center membership, and a
        ' sub-assembly is handed to processAllSubOcc for recursion. The leaf and sub-assembly
        ' counters and the message are passed along by reference.
        Dim lLeafNodes As Long
        Dim lSubAssemblies As Long
        Dim oCompDef As Inventor.ComponentDefinition = oDoc.ComponentDefinition

        Dim oCompOcc As Inventor.ComponentOccurrence
        Dim sAllMsg As String
        For Each oCompOcc In oCompDef.Occurrences
            ' An occurrence with no sub-occurrences counts as a leaf.
            If oCompOcc.SubOccurrences.Count = 0 Then ' Leaf node
                lLeafNodes = lLeafNodes + 1
                ' we want to scan this component for CC
                Scan_CC(oCompOcc)
            Else ' Sub-assembly, we want to scan these too
                lSubAssemblies = lSubAssemblies + 1

                processAllSubOcc(oCompOcc, sAllMsg, _
                                 lLeafNodes, lSubAssemblies)
            End If

        Next

    End Sub

    ' This sub routine handles the recursive nature of an assembly file so we can check both 
    '    leaf nodes and sub-assemblies within an assembly

    Private Sub processAllSubOcc(ByVal oCompOcc As Inventor.ComponentOccurrence, _
                                  ByRef sMsg As String, ByRef iLeafNodes As Long, _
                                  ByRef iSubAssemblies As Long)

        Dim oSubCompOcc As Inventor.ComponentOccurrence

        ' Every path through the tree is visited, so a part placed four times is scanned four
        ' times.
        For Each oSubCompOcc In oCompOcc.SubOccurrences
            If oSubCompOcc.SubOccurrences.Count = 0 Then ' Leaf node
                iLeafNodes = iLeafNodes + 1
                ' we want to scan this component for CC
                Scan_CC(oSubCompOcc)
            Else ' Sub-assembly, we want to scan these too
                ' Sub-assembly names are appended to sMsg, each followed by a carriage return.
                sMsg = sMsg & oSubCompOcc.Name & vbCr
                iSubAssemblies = iSubAssemblies + 1
                processAllSubOcc(oSubCompOcc, _
                                 sMsg, _
                                 iLeafNodes, _
                                 iSubAssemblies)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Checks whether the occurrence's part is a Content Center member and, if so, passes its
    ''' recorded family, revision and member id to Update_content_part. Documents whose SubType
    ''' equals the given GUID are skipped.
    ''' </summary>
    Private Sub Scan_CC(ByRef oCompOcc As Inventor.ComponentOccurrence)

        ' Held as Object so SubType and PropertySets are resolved late-bound.
        Dim oDoc As Object = oCompOcc.Definition.Document

        'Set up variables
        oContentCenter = oApp.ContentCenter

        ' -------------------------------------------
        ' Check if the document is Content Center Member
        ' -------------------------------------------

        If oDoc.SubType <> "{28EC8354-9024-440F-A8A2-0E0E55D635B0}" Then
            ' Properties 3, 4 and 8 of "Content Library Component Properties" are read by position
            ' and passed on as the family, the revision and the member id.
            If CObj(oCompOcc.Definition).IsContentMember = True Then
                Dim oFamValue As Inventor.Property = oDoc.PropertySets.Item("Content Library Component Properties").Item(3)
                Dim oRevValue As Inventor.Property = oDoc.PropertySets.Item("Content Library Component Properties").Item(4)
                Dim sIDValue As String = oDoc.PropertySets.Item("Content Library Component Properties").Item(8).Value
                Update_content_part(oFamValue, oRevValue, sIDValue)
            End If
        End If
    End Sub

    ' This sub routine checks if the part needs to be updated with new release
    Private Sub Update_content_part(ByVal Family As Inventor.Property, ByVal Revision As Inventor.Property, ByVal memberid As String)


        ' The family is looked up with "v3#" + family value + "#". When its RevisionId differs
        ' from the part's stored revision, the member is fetched with the member id appended and
        ' passed to CreateMember.
        Dim oCCF As Inventor.ContentFamily = _
            oContentCenter.GetContentObject("v3#" + Family.Value + "#", "")

        ' Check if the current loaded revision if not the greater revision
        If oCCF.RevisionId <> Revision.Value Then
            ' Update the part with the new release on the server
            Dim oCCMember As Object = oContentCenter.GetContentObject("v3#" + Family.Value + "#" + memberid, "")
            oCCF.CreateMember(oCCMember)
        End If

    End Sub
End Class
