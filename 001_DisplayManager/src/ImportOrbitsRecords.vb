Public Class ImportOrbitsRecords

    ''' <summary>
    ''' Read once when the form is built; later changes to Form1.Filelocation are not seen.
    ''' </summary>
    Dim FileLocation As String = Form1.Filelocation
    Public NewName As String = ""
    Public ReturnIndex As Integer = -1
    Public OrbitsFile As String
    Public TrackList As List(Of String)
    Private Sub ImportOrbitsRecords_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        'Force the track distance box the maxlength (NN.NN).
        TrackDistance.MaxLength = 5

        'Create the import into existing list.
        ImportExistingName.Columns.Add("Name", 234, HorizontalAlignment.Right)
        ImportExistingName.Columns.Add("Length", 85, HorizontalAlignment.Right)
        ImportExistingName.View = View.Details
        ImportExistingName.GridLines = True
        ImportExistingName.FullRowSelect = True
        ' Checking this fires ImportExisting_CheckedChanged, which disables the new-name and
        ' distance boxes.
        ImportExisting.Checked = True

        'Create the new record list.
        NewRecordList.Columns.Add("Time", 105, HorizontalAlignment.Right)
        NewRecordList.Columns.Add("Date", 105, HorizontalAlignment.Right)
        NewRecordList.Columns.Add("Class", 125, HorizontalAlignment.Right)
        NewRecordList.Columns.Add("Comment", 220, HorizontalAlignment.Right)
        NewRecordList.View = View.Details
        NewRecordList.GridLines = True
        NewRecordList.FullRowSelect = True
        Dim TrackItem As ListViewItem
        Dim LItems As String()
        Dim TrackLength As String

        'Perform actions if is populated. Else disable.
        If Not IsNothing(TrackList) Then
            'Get a list of the items. For each.
            For Each StringItem In TrackList
                'Pull the file name apart. Get the length of the track.
                Dim Splitstring As String() = StringItem.Split(".")
                'If is txt then total length is NN Km. Else NN.NN Km.
                If Splitstring(2) = "txt" Then
                    ' File names are Name.NN.txt or Name.NN.NN.txt, so track names must not
                    ' contain a dot. "Oval.12.txt" splits to Oval, 12, txt and shows "12 Km".
                    TrackLength = Splitstring(1) + " Km"
                Else
                    ' "Oval.12.50.txt" splits to Oval, 12, 50, txt and shows "12.50 Km".
                    TrackLength = Splitstring(1) + "." + Splitstring(2) + " Km"
                End If
                'Generate item. Split name and length to their respective spaces.
                LItems = New String(4) {}
                LItems(0) = Splitstring(0)
                LItems(1) = TrackLength
                TrackItem = New ListViewItem(LItems)
                'Finally add the item.
                ImportExistingName.Items.Add(TrackItem)
            Next
        Else
            ImportExistingName.Enabled = False
            ImportNew.Checked = True
            ImportNewName.Enabled = True

        End If

        Dim lines As String() = IO.File.ReadAllLines(OrbitsFile)
        For Each line As String In lines
            System.Console.WriteLine(line)
            ' Splitting on double quotes puts each attribute value at an odd index (1, 3, 5, 7),
            ' so the attributes must keep this order and contain no quotes.
            Dim splitstring As String() = line.Split(""""c)
            ' A line holding the opening TRACKRECORDS tag is skipped whole, including any record
            ' on the same line.
            If Not splitstring(0).Contains("<TRACKRECORDS>") Then
                If splitstring(0).Contains("<RECORD") Then
                    Dim subitems As String() = New String(4) {}
                    subitems(2) = splitstring(1)
                    subitems(3) = splitstring(3)
                    subitems(0) = splitstring(5)

                    Dim epoch As DateTime = New DateTime(1970, 1, 1, 0, 0, 0) ' Jan 1, 1970
                    ' The value is divided by 1000 before being added as milliseconds, so it is
                    ' read as microseconds since 1970: 1500000000000000 becomes 1500000000000 ms.
                    ' Non-numeric text throws here.
                    Dim recordDate As DateTime = epoch.AddMilliseconds(Long.Parse(splitstring(7)) / 1000)
                    subitems(1) = recordDate.Date
                    ' The short date text follows the current culture; slashes become dashes so
                    ' the stored date has one fixed separator.
                    subitems(1) = subitems(1).Replace("/", "-")
                    Dim listitem As ListViewItem = New ListViewItem(subitems)
                    NewRecordList.Items.Add(listitem)
                End If

            End If
        Next

    End Sub

    Private Sub AcceptBTN_Click(sender As Object, e As EventArgs) Handles AcceptBTN.Click
        'Always whenever we wish to accept, we must make sure that they've actually selected an item.
        'If they've picked the existing btn, make sure they're picked something.

        If ImportExisting.Checked = True Then
            ' Items were added in TrackList order, so the focused item's index is also its
            ' TrackList index.
            If Not IsNothing(ImportExistingName.FocusedItem) Then
                'Really accept the operation. Ensure the user means it in the next window.
                If MsgBox("Are you sure?", vbYesNo, "Import?") = vbYes Then
                    'Get the track name.
                    Dim TrackName As String = TrackList(ImportExistingName.FocusedItem.Index)
                    ' FileLocation is joined directly, so it must end with a path separator.
                    Dim TotalTrackName As String = FileLocation + TrackName

                    'Check if Overwrite is checked. Also ensure they mean this. Delete them.
                    If TrackOverwrite.Checked = True Then
                        If MsgBox("Are you sure you want to overwrite track data? This will also delete total times.", vbYesNo, "Are you sure") = vbYes Then
                            If My.Computer.FileSystem.FileExists(TotalTrackName) = True Then
                                ' After deletion, AppendText below recreates the file holding only
                                ' the imported records.
                                My.Computer.FileSystem.DeleteFile(TotalTrackName)
                            End If
                        Else
                            'Do nothing.
                            Exit Sub
                        End If
                    End If

                    'Pick the correct record. Write data to file.
                    Using sw As IO.StreamWriter = IO.File.AppendText(TotalTrackName)
                        For Each item As ListViewItem In NewRecordList.Items
                            ' Each line is "0,Time,Date,Class,Comment," with no quoting, so a
                            ' comma inside the class or comment is written as a semicolon.
                            sw.WriteLine("0," & item.SubItems(0).Text & "," & item.SubItems(1).Text & "," & item.SubItems(2).Text.Replace(",", ";") & "," & item.SubItems(3).Text.Replace(",", ";") & ",")
                        Next

                    End Using
                    DialogResult = DialogResult.OK
                    ' The caller reads NewName after an OK result.
                    NewName = TotalTrackName
                    Me.Close()
                End If
            Else
                MsgBox("Please Select a track to import into.", vbOKOnly, "Warning")
            End If
        ElseIf ImportNew.Checked = True Then
            'Is new track. Write new track to new file.
            Dim NewTrackName As String = FileLocation + ImportNewName.Text + "." + TrackDistance.Text + ".txt"
            ' The name follows the Name.Distance.txt pattern that Load parses back into a length,
            ' so it needs a name without dots and a distance.
            If ImportNewName.Text.Length = 0 Or ImportNewName.Text.Contains(".") Or TrackDistance.Text.Length = 0 Then
                MsgBox("Please enter a track name without dots and a distance.", vbOKOnly, "Warning")
            ElseIf My.Computer.FileSystem.FileExists(NewTrackName) = False Then
                If MsgBox("Are you sure?", vbYesNo, "Import?") = vbYes Then
                    Using sw As IO.StreamWriter = IO.File.AppendText(NewTrackName)
                        For Each item As ListViewItem In NewRecordList.Items
                            sw.WriteLine("0," & item.SubItems(0).Text & "," & item.SubItems(1).Text & "," & item.SubItems(2).Text.Replace(",", ";") & "," & item.SubItems(3).Text.Replace(",", ";") & ",")
                        Next
                    End Using

                    DialogResult = DialogResult.OK
                    NewName = NewTrackName
                    Me.Close()
                End If
            Else
                MsgBox("Track record exists. Please use import to existing track.", vbOKOnly, "Warning")
            End If
        End If
    End Sub

    Private Sub CancelBTN_Click(sender As Object, e As EventArgs) Handles CancelBTN.Click
        'Do nothing further.
        Me.Close()
    End Sub

    Private Sub ImportExistingName_ColumnWidthChanged(sender As Object, e As ColumnWidthChangedEventArgs) Handles ImportExistingName.ColumnWidthChanged

    End Sub

    ''' <summary>
    ''' Both radio buttons share a container, so this one event covers switching in either
    ''' direction.
    ''' </summary>
    Private Sub ImportExisting_CheckedChanged(sender As Object, e As EventArgs) Handles ImportExisting.CheckedChanged
        If ImportExisting.Checked = True Then
            ImportNewName.Enabled = False
            ImportExistingName.Enabled = True
            TrackDistance.Enabled = False
        ElseIf ImportNew.Checked = True Then
            ImportNewName.Enabled = True
            ImportExistingName.Enabled = False
            TrackDistance.Enabled = True
        End If
    End Sub

    Private Sub TrackDistance_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TrackDistance.KeyPress
        ' Only digits, a single dot and backspace are accepted; MaxLength caps the text at five
        ' characters, such as 12.50.
        If (e.KeyChar = "." And TrackDistance.Text.IndexOf(".") = -1) Or Char.IsDigit(e.KeyChar) Or e.KeyChar = ChrW(8) Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub

End Class
