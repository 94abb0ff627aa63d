''' <summary>
''' A user control that keeps a list of text lines in a list box inside a group box and mirrors them
''' in the string array _strBotData. Toolstrip buttons call the public open, save, add and delete
''' methods, which callers can also invoke directly. After most edits, rebuildIndex reallocates the
''' array from the list items and rewrites the caption with the item count. Most public operations
''' raise a matching completion event, and most catch exceptions and show them in a message box
''' rather than pass them on.
''' </summary>
Public Class ctlBotList

#Region " Variables "
    ''' <summary>
    ''' Base caption text; the methods below append a file name and/or item count to it in
    ''' gbBots.Text but never change this field.
    ''' </summary>
    Private _strGroupName As String = ""
    Private _colorGroupName As Color = Color.Black
    Private _strInitialDirectory As String
    ''' <summary>
    ''' The control itself serves as the lock, and only rebuildIndex and the two selection-stepping
    ''' methods take it.
    ''' </summary>
    Private _OLock As Object = Me
    ''' <summary>
    ''' Public field and property expose the same array reference; it stays Nothing until a load,
    ''' import or rebuild assigns it.
    ''' </summary>
    Public _strBotData() As String
#End Region 'variables

#Region " Events "
    Public Event OpenFileComplete()
    Public Event OpenReplaceComplete()
    Public Event OpenAddComplete()
    Public Event SaveComplete()
    Public Event AddComplete()
    Public Event DeleteComplete()
    Public Event ImportDataComplete()
#End Region 'events

#Region " Public Properties "

    Public Property strGroupName() As String
        Get
            Return (_strGroupName)
        End Get
        Set(ByVal value As String)
            _strGroupName = value
            ' Setting the name replaces the whole caption, dropping any file name or count shown
            ' before.
            gbBots.Text = _strGroupName
        End Set
    End Property

    Public Property colorGroupName() As Color
        Get
            Return _colorGroupName
        End Get
        Set(ByVal value As Color)
            _colorGroupName = value
            gbBots.ForeColor = _colorGroupName
        End Set
    End Property

    Public Property strBotData() As String()
        Get
            Return (_strBotData)
        End Get
        Set(ByVal value As String())
            _strBotData = value
        End Set
    End Property

    Public Property strInitialDirectory() As String
        Get
            Return (_strInitialDirectory)
        End Get
        Set(ByVal value As String)
            _strInitialDirectory = value
        End Set
    End Property

#End Region 'public properties

#Region " Load "

    Private Sub ctlBotList_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        gbBots.Dock = DockStyle.Top
        ' Apply the custom toolstrip
        Dim tsBotsRenderer As New mod_CustomToolStrip
        tsBots.Renderer = tsBotsRenderer
        ' Runs the setter again so the caption shows the stored group name when the control loads.
        strGroupName = _strGroupName
    End Sub

#End Region 'load

#Region " GUI "

    Private Sub tsbOpenReplace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbOpenReplace.Click
        OpenReplace()
    End Sub

    Private Sub tsbOpenAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbOpenAdd.Click
        OpenAdd()
    End Sub

    Private Sub tsbSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbSave.Click
        Save()
    End Sub

    Private Sub tsbAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbAdd.Click
        Add()
    End Sub

    Private Sub tsbDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbDelete.Click
        Delete()
    End Sub

#End Region 'gui

#Region " Public Subs/Functions "


    Public Sub OpenReplace()
        Try
            Dim FileDialogBox As New OpenFileDialog()
            Dim strSplit As String() = Nothing
            FileDialogBox.Filter = "TXT files (*.txt)|*.txt|All files (*.*)|*.*"
            FileDialogBox.FilterIndex = 1

            ' The directory of the last chosen file, if any, is where the dialog opens next.
            If Not _strInitialDirectory Is Nothing Then
                FileDialogBox.InitialDirectory = _strInitialDirectory
            End If

            If FileDialogBox.ShowDialog() = Windows.Forms.DialogResult.OK Then
                PopulateListbox(FileDialogBox.FileName, lstBots, True)
                ' Splitting on both separators keeps the last segment, e.g. "C:\lists\a.txt" gives
                ' "a.txt" and a caption like "Group - a.txt (12)".
                strSplit = FileDialogBox.FileName.Split("\"c, "/"c)
                gbBots.Text = _strGroupName & " - " & strSplit(strSplit.Length - 1) & " (" & lstBots.Items.Count & ")"
            End If

            ' This runs after a cancel too, and the completion event is raised whether or not a
            ' file was loaded.
            If FileDialogBox.FileName <> "" Then _strInitialDirectory = IO.Path.GetDirectoryName(FileDialogBox.FileName)
            RaiseEvent OpenReplaceComplete()

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try

    End Sub

    ''' <summary>
    ''' Loads a known path with no dialog; it neither updates the remembered directory nor raises an
    ''' event.
    ''' </summary>
    Public Sub OpenReplace(ByVal strPath As String)
        Try
            PopulateListbox(strPath, lstBots, True)
            Dim strSplit() As String
            strSplit = strPath.Split("\"c, "/"c)
            gbBots.Text = _strGroupName & " - " & strSplit(strSplit.Length - 1) & " (" & lstBots.Items.Count & ")"
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try

    End Sub

    Public Sub OpenAdd()
        Try
            Dim FileDialogBox As New OpenFileDialog()
            Dim strSplit As String() = Nothing
            FileDialogBox.Filter = "TXT files (*.txt)|*.txt|All files (*.*)|*.*"
            FileDialogBox.FilterIndex = 1

            If Not _strInitialDirectory Is Nothing Then
                FileDialogBox.InitialDirectory = _strInitialDirectory
            End If

            If FileDialogBox.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' False appends the file's lines after the existing items instead of clearing the
                ' list.
                PopulateListbox(FileDialogBox.FileName, lstBots, False)
                strSplit = FileDialogBox.FileName.Split("\"c, "/"c)
                gbBots.Text = _strGroupName & " - " & strSplit(strSplit.Length - 1) & " (" & lstBots.Items.Count & ")"
            End If

            ' Rewrites the array from the whole list, old and appended items in list order, and
            ' resets the caption to name and count, so the file name set above does not remain.
            rebuildIndex()
            If FileDialogBox.FileName <> "" Then _strInitialDirectory = IO.Path.GetDirectoryName(FileDialogBox.FileName)
            RaiseEvent OpenAddComplete()
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    Public Sub Save()
        Try
            Dim SaveFileBox As New SaveFileDialog()
            Dim fs As System.IO.FileStream
            Dim strSplit() As String = Nothing
            Dim i As Integer

            SaveFileBox.Filter = "TXT files (*.txt)|*.txt|All files (*.*)|*.*"
            SaveFileBox.FilterIndex = 1

            If Not _strInitialDirectory Is Nothing Then
                SaveFileBox.InitialDirectory = _strInitialDirectory
            End If

            If SaveFileBox.ShowDialog() = Windows.Forms.DialogResult.OK Then

                ' FileMode.Create truncates an existing file before writing.
                fs = New System.IO.FileStream(SaveFileBox.FileName, System.IO.FileMode.Create, System.IO.FileAccess.ReadWrite, System.IO.FileShare.ReadWrite)

                Dim sw As New IO.StreamWriter(fs)
                ' A line break goes only between items, so three items produce two line breaks and
                ' no trailing newline.
                For i = 0 To lstBots.Items.Count - 1
                    sw.Write(lstBots.Items(i))
                    If i < lstBots.Items.Count - 1 Then
                        sw.WriteLine()
                    End If
                Next
                ' Closing the writer flushes the buffered text before the stream is closed.
                sw.Close()
                fs.Close()
                strSplit = SaveFileBox.FileName.Split("\"c, "/"c)
                gbBots.Text = _strGroupName & " - " & strSplit(strSplit.Length - 1) & " (" & lstBots.Items.Count & ")"
            End If

            If SaveFileBox.FileName <> "" Then _strInitialDirectory = IO.Path.GetDirectoryName(SaveFileBox.FileName)
            RaiseEvent SaveComplete()
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    Public Sub Add()
        Try

            ' Captured first because inserting shifts items below the selection.
            Dim iItemIndex As Integer = lstBots.SelectedIndex

            ' Empty text returns at once, with no rebuild and no event.
            If tstxtAdd.Text = "" Then
                Exit Sub
            ElseIf lstBots.SelectedIndex = -1 Then
                ' With no selection the item goes to the end, but the selection then moves to the
                ' first item, not the new one.
                lstBots.Items.Add(tstxtAdd.Text)
                lstBots.SelectedIndex = 0
            Else
                ' Inserts before the selected item, so the new text takes its index and stays
                ' selected; with index 2 selected, the new item sits at 2 and the old one moves to
                ' 3.
                lstBots.Items.Insert(iItemIndex, tstxtAdd.Text)
                lstBots.SelectedIndex = iItemIndex
            End If

            tstxtAdd.Text = ""
            rebuildIndex()
            gbBots.Text = _strGroupName & " - (" & lstBots.Items.Count & ")"

            RaiseEvent AddComplete()

        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    Public Sub Delete()
        Try

            Dim index As Integer = lstBots.SelectedIndex
            ' With no selection nothing is removed, but the rebuild, caption update and event
            ' still run.
            If lstBots.SelectedIndex = -1 Then
            Else
                lstBots.Items.RemoveAt(lstBots.SelectedIndex)

                ' The selection moves to the previous item; deleting index 3 selects 2, while
                ' deleting index 0 keeps 0 selected or clears the selection if the list is now
                ' empty.
                If index = 0 Then
                    If lstBots.Items.Count = 0 Then
                        lstBots.SelectedIndex = -1
                    Else
                        lstBots.SelectedIndex = 0
                    End If
                Else
                    lstBots.SelectedIndex = index - 1
                End If
            End If

            rebuildIndex()
            gbBots.Text = _strGroupName & " - (" & lstBots.Items.Count & ")"
            RaiseEvent DeleteComplete()
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Removes only the first item equal to strValue; no match leaves the list unchanged and
    ''' returns False.
    ''' </summary>
    Public Function Delete(ByVal strValue As String) As Boolean
        Try
            ' Contains is checked first because Remove does not report whether it found a match.
            Dim bFound As Boolean = lstBots.Items.Contains(strValue)
            lstBots.Items.Remove(strValue)
            rebuildIndex()
            Return bFound
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
            Return False
        End Try
    End Function

    Private Sub PopulateListbox(ByVal strFileName As String, ByVal lstBox As ListBox, ByVal bReplace As Boolean)
        Try

            Dim iCounter As Integer = 0

            Dim fs As System.IO.FileStream
            ' Opened read-only while still letting other readers open the file.
            fs = New System.IO.FileStream(strFileName, System.IO.FileMode.Open, IO.FileAccess.Read, IO.FileShare.Read)
            Dim sr As New System.IO.StreamReader(fs)

            ' Replace clears both the list and the array; append keeps them and adds after them.
            If bReplace = True Then
                lstBox.Items.Clear()
                ReDim _strBotData(-1)
                iCounter = 0
            End If

            ' Peek returns -1 at the end of the stream; each line becomes one item and grows the
            ' array by one with ReDim Preserve.
            Do While sr.Peek <> -1
                ReDim Preserve _strBotData(iCounter)
                lstBox.Items.Add(sr.ReadLine())
                _strBotData(iCounter) = CStr(lstBox.Items(iCounter))
                iCounter = iCounter + 1
            Loop

            ' Selects the first item whenever the list is not empty after loading.
            If lstBox.Items.Count > 0 Then lstBox.SelectedIndex = 0

            sr.Close()
            fs.Close()
        Catch ex As Exception
            ' Because errors are caught here, callers go on to update the caption and raise events
            ' even when the file could not be read.
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    Private Sub openFile(ByVal strFileName As String)
        PopulateListbox(strFileName, lstBots, True)
        Dim strSplit() As String
        ' Splits only on backslashes, unlike the public open methods, which split on both
        ' separators.
        strSplit = strFileName.Split("\")
        gbBots.Text = _strGroupName & " - " & strSplit(strSplit.Length - 1) & " (" & lstBots.Items.Count & ")"
        RaiseEvent OpenFileComplete()
    End Sub

    ''' <summary>
    ''' Appends to the list without clearing it, yet replaces the array with only the imported
    ''' values; it has no Try, so exceptions reach the caller.
    ''' </summary>
    Public Sub ImportData(ByVal strImportData() As String)
        ' An empty input gives a zero-length array, since the upper bound becomes -1.
        ReDim _strBotData(strImportData.Length - 1)

        For iCount As Integer = 0 To strImportData.Length - 1
            lstBots.Items.Add(strImportData(iCount))
            _strBotData(iCount) = strImportData(iCount)
        Next

        gbBots.Text = _strGroupName & " - Imported Data"
        RaiseEvent ImportDataComplete()
    End Sub

#Region " Unsorted "

#Region " Rebuild Data "

    Private Sub rebuildIndex()
        Try
            SyncLock _OLock
                ' An empty list gives a zero-length array, since the upper bound is -1.
                ReDim _strBotData(lstBots.Items.Count - 1)

                For iCount As Integer = 0 To lstBots.Items.Count - 1
                    _strBotData(iCount) = lstBots.Items(iCount).ToString
                Next

                ' The caption becomes the name and count, replacing any file name shown before.
                gbBots.Text = _strGroupName & " - (" & lstBots.Items.Count & ")"
            End SyncLock
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Replaces every item whose text exactly equals currentValue, not just the first, then
    ''' resynchronizes the array.
    ''' </summary>
    Public Sub replaceItem(ByVal currentValue As String, ByVal newValue As String)
        Try
            For i As Integer = 0 To lstBots.Items.Count - 1

                If lstBots.Items(i).ToString = currentValue Then
                    lstBots.Items(i) = newValue
                End If

            Next
            rebuildIndex()
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    Public Sub IncrementSelectedIndex()
        Try
            SyncLock _OLock
                ' Exit Sub inside SyncLock still releases the lock.
                If lstBots.Items.Count <= 0 Then Exit Sub
                ' The last item wraps to the first; with no selection, -1 plus one also lands on
                ' index 0.
                If lstBots.SelectedIndex = lstBots.Items.Count - 1 Then
                    lstBots.SelectedIndex = 0
                Else
                    lstBots.SelectedIndex += 1
                End If
            End SyncLock
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

    Public Sub DrecmentSelectedIndex()
        Try
            SyncLock _OLock
                If lstBots.Items.Count <= 0 Then Exit Sub
                ' Wraps from the first index, or from no selection, to the last, e.g. with 5 items
                ' index 0 moves to 4.
                If lstBots.SelectedIndex <= 0 Then
                    lstBots.SelectedIndex = lstBots.Items.Count - 1
                Else
                    lstBots.SelectedIndex -= 1
                End If
            End SyncLock
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub


    Public Function GetSelectedValue() As String
        Try
            ' Returns the selected item converted to a string.
            Return CStr(lstBots.SelectedItem)
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
            Return Nothing
        End Try
    End Function


#End Region

#Region " Set "

    Public Sub SetSelectedIndex(ByVal iIndex As Integer)
        Try
            ' A value below -1 or not less than the item count throws, which is caught and shown;
            ' -1 clears the selection.
            lstBots.SelectedIndex = iIndex
        Catch ex As Exception
            MessageBox.Show(ex.ToString)
        End Try
    End Sub

#End Region

#End Region 'unsorted

#End Region '#public subs/functions

End Class
