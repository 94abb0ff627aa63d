Imports System.IO

Public Class TorlaTor
    Private _strGroupName As String = ""
    ''' <summary>
    ''' Update the display to show the group name
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property strGroupName() As String
        Get
            Return _strGroupName
        End Get
        Set(ByVal value As String)
            _strGroupName = value
            Me.gbList.Text = _strGroupName
        End Set
    End Property

    Private _colorGroupName As Color = Color.Black
    ''' <summary>
    ''' Change the color of the group name
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property colorGroupName() As Color
        Get
            Return _colorGroupName
        End Get
        Set(ByVal value As Color)
            _colorGroupName = value
            Me.gbList.ForeColor = _colorGroupName
        End Set
    End Property

    ''' <summary>
    ''' The lock object is the control itself, so any code that locks on this control shares the
    ''' lock with rebuildIndex and the step methods.
    ''' </summary>
    Dim _OLock As Object = Me

    ''' <summary>
    ''' The list of values
    ''' </summary>
    ''' <remarks></remarks>
    Public _strBotData() As String

    ''' <summary>
    ''' Get or set the list of values
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property strBotData() As String()
        Get
            ' Arrays are reference types, so callers get the same array the control holds, and
            ' changes made through it show up in _strBotData.
            Return _strBotData
        End Get
        Set(ByVal value() As String)
            ' The array is stored as given and the list box is not updated, so the copy and the
            ' displayed entries can differ until the next rebuild.
            _strBotData = value
        End Set
    End Property

    Private _strInitialDirectory As String = Nothing
    Public Property strInitialDirectory() As String
        Get
            Return _strInitialDirectory
        End Get
        Set(ByVal value As String)
            _strInitialDirectory = value
        End Set
    End Property
    ''' <summary>
    ''' Initialize the user control
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub TorlaTor_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Docking to the top keeps the group box at the control's full width.
        Me.gbList.Dock = DockStyle.Top

        'use my custom toolstrip renderer so that things look correct
        Dim renderer As New mod_CustomToolStrip
        tsBots.Renderer = renderer

        'initialize things
        Me.strGroupName = _strGroupName

    End Sub

#Region "Toolbar Code"

    ''' <summary>
    ''' Open a new list and then replace the existing items
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tsbOpenReplace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbOpenReplace.Click
        OpenReplace()
    End Sub

    ''' <summary>
    ''' Open a new list and then add these new items to the existing items
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tsbOpenAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbOpenAdd.Click
        OpenAdd()
    End Sub

    ''' <summary>
    ''' Save the current list to a file
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tsbSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbSave.Click
        Save()
    End Sub

    ''' <summary>
    ''' Add the item specified in the toolstrip textbox to the current list
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tsbAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbAdd.Click
        Add(tstxtAdd.Text)
    End Sub

    ''' <summary>
    ''' Delete the currently selected item
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub tsbDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbDelete.Click
        Delete()
    End Sub

#End Region

#Region "List Operations"

    ''' <summary>
    ''' Open a new list and then replace the existing items
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub OpenReplace()
        Try
            Dim openfiledialog As New OpenFileDialog
            openfiledialog.Filter = "TXT files (*.txt)|*.txt|All files (*.*)|*.*"
            openfiledialog.FilterIndex = 1
            If _strInitialDirectory IsNot Nothing Then
                openfiledialog.InitialDirectory = _strInitialDirectory
            End If
            If openfiledialog.ShowDialog = DialogResult.OK Then
                PopulateListbox(openfiledialog.FileName, lstList, True)
                ' Splitting on \ or / keeps only the file name, so "C:\lists\bots.txt" with
                ' group name "Bots" and 12 entries shows "Bots - bots.txt (12)".
                Dim strSplit() As String = openfiledialog.FileName.Split("\"c, "/"c)
                gbList.Text = _strGroupName & " - " & strSplit(strSplit.Length - 1) & _
                              " (" & lstList.Items.Count & ")"
            End If

            ' The next dialog starts in the chosen file's folder; a cancelled dialog has no file name
            ' and leaves the folder as it was. The completion event is raised either way.
            If openfiledialog.FileName <> "" Then _strInitialDirectory = Path.GetDirectoryName(openfiledialog.FileName)
            RaiseEvent OpenReplaceComplete()
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try


    End Sub

    ''' <summary>
    ''' Opens the specified file and replaces the current items
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub OpenReplace(ByVal strPath As String)
        Try
            ' This overload raises no completion event and leaves _strInitialDirectory unchanged.
            PopulateListbox(strPath, lstList, True)
            Dim strSplit() As String = strPath.Split("\"c, "/"c)
            gbList.Text = _strGroupName & " - " & strSplit(strSplit.Length - 1) & _
                          " (" & lstList.Items.Count & ")"

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try


    End Sub

    ''' <summary>
    ''' Open a new list and then add to the existing items
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub OpenAdd()
        Try
            Dim openfiledialog As New OpenFileDialog
            openfiledialog.Filter = "TXT files (*.txt)|*.txt|All files (*.*)|*.*"
            openfiledialog.FilterIndex = 1
            If _strInitialDirectory IsNot Nothing Then
                openfiledialog.InitialDirectory = _strInitialDirectory
            End If
            If openfiledialog.ShowDialog = DialogResult.OK Then
                PopulateListbox(openfiledialog.FileName, lstList, False)
                Dim strSplit() As String = openfiledialog.FileName.Split("\"c, "/"c)
                gbList.Text = _strGroupName & " - " & strSplit(strSplit.Length - 1) & " (" & lstList.Items.Count & ")"
            End If
            ' Rebuilding after the load makes the plain copy match every entry in the box, old and
            ' new, in display order.
            rebuildIndex()
            If openfiledialog.FileName <> "" Then _strInitialDirectory = Path.GetDirectoryName(openfiledialog.FileName)

            RaiseEvent OpenAddComplete()
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub


    ''' <summary>
    ''' Save the current list
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Save()
        Try
            Dim savefiledialog As New SaveFileDialog
            savefiledialog.Filter = "TXT files (*.txt)|*.txt|All files (*.*)|*.*"
            savefiledialog.FilterIndex = 1
            If _strInitialDirectory IsNot Nothing Then
                savefiledialog.InitialDirectory = _strInitialDirectory
            End If

            Dim i As Integer
            If savefiledialog.ShowDialog = DialogResult.OK Then

                ' FileMode.Create truncates an existing file, so saving a shorter list leaves no
                ' old lines behind.
                Dim fstream1 As New FileStream(savefiledialog.FileName, FileMode.Create, _
                                                FileAccess.ReadWrite, FileShare.ReadWrite)
                Dim streamw1 As New StreamWriter(fstream1)
                'write the items to file
                For i = 0 To (lstList.Items.Count - 1)
                    streamw1.Write(lstList.Items(i))
                    ' Line breaks go only between entries, so three items write "a", newline, "b",
                    ' newline, "c" with no trailing break, and reading the file back with ReadLine
                    ' gives the same three entries.
                    If i < lstList.Items.Count - 1 Then
                        streamw1.WriteLine()
                    End If
                Next


                streamw1.Close()
                fstream1.Close()
                'update the displayed list
                Dim strSplit() As String = savefiledialog.FileName.Split("\"c, "/"c)

                gbList.Text = _strGroupName & " - " & strSplit(strSplit.Length - 1) & " (" & lstList.Items.Count & ")"
            End If
            If savefiledialog.FileName <> "" Then _strInitialDirectory = Path.GetDirectoryName(savefiledialog.FileName)
            RaiseEvent SaveComplete()
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Add the current item to the list
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Add(ByVal strValue As String)
        Dim current As Integer
        Try
            current = lstList.SelectedIndex
            ' An empty value returns early without raising AddComplete.
            If strValue = "" Then
                Return
            End If

            If lstList.SelectedIndex = -1 Then
                lstList.Items.Add(strValue)
                ' With no selection the entry is appended and the first entry, not the new one,
                ' becomes selected.
                lstList.SelectedIndex = 0
            Else
                ' Insert puts the new entry in front of the selected one at the same index, so the
                ' selection lands on the new entry.
                lstList.Items.Insert(current, strValue)
                lstList.SelectedIndex = current
            End If

            strValue = ""
            rebuildIndex()
            gbList.Text = _strGroupName & " - (" & lstList.Items.Count & ")"
            RaiseEvent AddComplete()
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Populates the specified listbox from the specified file
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub PopulateListbox(ByVal strFileName As String, ByVal lstBox As ListBox, ByVal bReplace As Boolean)
        Dim iCounter As Integer

        Try
            iCounter = 0
            ' FileShare.Read lets other readers open the file while it loads but blocks writers.
            Dim fstream1 As New FileStream(strFileName, FileMode.Open, FileAccess.Read, FileShare.Read)
            Dim streamr1 As New StreamReader(fstream1)

            If bReplace Then
                'remove all existing items
                lstBox.Items.Clear()
                ReDim _strBotData(-1)
                iCounter = 0
            End If

            'populate and store existing list
            While streamr1.Peek <> -1

                ' The copy grows by one slot per line read, so in replace mode _strBotData stays
                ' the same length as the entries loaded so far.
                ReDim Preserve _strBotData(iCounter)
                lstBox.Items.Add(streamr1.ReadLine)
                'List of bots for searching be ID
                _strBotData(iCounter) = lstBox.Items(iCounter)
                iCounter = iCounter + 1
            End While

            ' Selecting the first entry after a load means the step methods start from the top.
            If lstBox.Items.Count > 0 Then
                lstBox.SelectedIndex = 0
            End If
            streamr1.Close()
            fstream1.Close()
        Catch ex As Exception
            MessageBox.Show(ex.ToString())
        End Try
    End Sub

    Private Sub openFile(ByVal strFileName As String)
        PopulateListbox(strFileName, lstList, True)
        Dim strSplit() As String = strFileName.Split("\")
        gbList.Text = _strGroupName & " - " & strSplit(strSplit.Length - 1) & _
                      " (" & lstList.Items.Count & ")"
        ' Only this method raises OpenFileComplete.
        RaiseEvent OpenFileComplete()
    End Sub

    Private Sub rebuildIndex()
        Dim i As Integer
        Try
            SyncLock _OLock
                ' An empty list gives ReDim (-1), which is a zero-length array rather than
                ' Nothing.
                ReDim _strBotData(lstList.Items.Count - 1)
                For i = 0 To (lstList.Items.Count - 1)
                    _strBotData(i) = lstList.Items(i).ToString
                Next
                ' The title drops the file name and shows only the count, as in "Bots - (4)".
                gbList.Text = _strGroupName & " - (" & lstList.Items.Count & ")"
            End SyncLock
        Catch ex As Exception
            MessageBox.Show(ex.ToString())
        End Try
    End Sub

    ''' <summary>
    ''' Imports the specified string array
    ''' </summary>
    ''' <param name="strImportData"></param>
    ''' <remarks></remarks>
    Public Sub ImportData(ByVal strImportData() As String)
        Dim i As Integer

        ' Entries are added after any already in the box, and an empty array leaves the box
        ' unchanged. There is no Try here, so errors reach the caller instead of a message box.
        ReDim _strBotData(strImportData.Length - 1)
        For i = 0 To (strImportData.Length - 1)
            lstList.Items.Add(strImportData(i))
            _strBotData(i) = strImportData(i)
        Next

        ' The title shows no file name and no count after an import.
        gbList.Text = _strGroupName & " - " & "Imported Data"
        RaiseEvent ImportDataComplete()

    End Sub

    ''' <summary>
    ''' Delete the currently selected item from the list
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Delete()
        Dim index As Integer
        Try
            index = lstList.SelectedIndex
            ' DeleteComplete is still raised when nothing was selected.
            If lstList.SelectedIndex = -1 Then
                'No items
            Else
                lstList.Items.RemoveAt(lstList.SelectedIndex)
                ' After removal the selection moves to the previous entry. Removing the first
                ' entry keeps index 0, which now holds the next entry, or clears the selection
                ' when the list is empty.
                If index = 0 Then
                    If lstList.Items.Count = 0 Then
                        lstList.SelectedIndex = -1
                    Else
                        lstList.SelectedIndex = 0
                    End If
                Else
                    lstList.SelectedIndex = index - 1
                End If
            End If
            rebuildIndex()
            gbList.Text = _strGroupName & " - (" & lstList.Items.Count & ")"
            RaiseEvent DeleteComplete()
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    Public Function Delete(ByVal strValue As String) As Boolean
        Try
            ' Only the first entry equal to strValue is removed; True tells that there was one.
            Dim bFound As Boolean = lstList.Items.Contains(strValue)
            lstList.Items.Remove(strValue)
            rebuildIndex()
            Return bFound
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
            Return False
        End Try
    End Function

    Public Sub replaceItem(ByVal currentValue As String, ByVal newValue As String)
        Dim i As Integer
        Try
            For i = 0 To (lstList.Items.Count - 1)
                ' Every matching entry is replaced, not just the first.
                If lstList.Items(i).ToString = currentValue Then
                    lstList.Items(i) = newValue
                End If
            Next
            rebuildIndex()
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Increments the selected item
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub IncrementSelectedIndex()
        Try
            SyncLock _OLock
                If lstList.Items.Count > 0 Then
                    ' Stepping forward wraps from the last entry back to the first.
                    If lstList.SelectedIndex = lstList.Items.Count - 1 Then
                        lstList.SelectedIndex = 0
                    Else
                        lstList.SelectedIndex += 1
                    End If
                End If
            End SyncLock
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Decrements the selected item
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub DrecmentSelectedIndex()
        Try
            SyncLock _OLock
                If lstList.Items.Count > 0 Then
                    ' Stepping back from the first entry, or from no selection, wraps to the last.
                    If lstList.SelectedIndex <= 0 Then
                        lstList.SelectedIndex = lstList.Items.Count - 1
                    Else
                        lstList.SelectedIndex -= 1
                    End If
                End If
            End SyncLock

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Returns the currently selected value
    ''' </summary>
    ''' <remarks></remarks>
    Public Function GetSelectedValue() As String
        Try
            ' SelectedItem is Nothing when no entry is selected, so Nothing is returned.
            Return lstList.SelectedItem
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
            Return Nothing
        End Try
    End Function

    Public Sub SetSelectedValue(ByVal txtValue As String)
        Try
            ' With nothing selected the index is -1 and the assignment fails into the message box.
            lstList.Items(lstList.SelectedIndex) = txtValue
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    Public Sub SetSelectedIndex(ByVal iIndex As Integer)
        Try
            ' -1 clears the selection, and an index outside the list fails into the message box.
            lstList.SelectedIndex = iIndex
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Event that is fired when openFile() is completed
    ''' </summary>
    ''' <remarks></remarks>
    Public Event OpenFileComplete()
    Public Event OpenReplaceComplete()
    Public Event OpenAddComplete()
    Public Event SaveComplete()
    Public Event AddComplete()
    Public Event DeleteComplete()
    Public Event ImportDataComplete()

End Class
