' Exports Outlook appointments and contacts to semicolon-separated CSV files under the
' application's Outlister_Navi folder, then pushes them to a connected mobile device through
' OpenNETCF's RAPI. The device copy can also carry the program's own files. On load the form
' inspects the device. Where an events file already sits in the flash-disk or storage-card program
' folder, it selects that target. If the device also left new-event or delete-event files there,
' it offers to merge them back into Outlook through termineneu and termineloeschen, which get
' their input from the newzeilen and loeschzeilen fields. activesync_copy only sends files the
' export buttons have already written, and the column order AppointmentsAtDay writes is the order
' the merge methods read back.
Imports OpenNETCF
Imports OpenNETCF.Desktop
Imports OpenNETCF.Desktop.Communication
Imports Outlook = Microsoft.Office.Interop.Outlook

Public Class Outlister
    Public zeilenarray(1000) As String
    Public zeilensplit(20, 1000) As String
    Public sAppPath As String
    Public mfdfolder As String
    Public sdfolder As String
    ''' <summary>
    ''' Lines of the delete-event file copied from the device; activesync_check fills this before
    ''' calling termineloeschen, which reads it and relies on it being set.
    ''' </summary>
    Public loeschzeilen() As String
    ''' <summary>
    ''' Lines of the new-event file copied from the device; activesync_check fills this before
    ''' calling termineneu, which needs it set.
    ''' </summary>
    Public newzeilen() As String

    Private Sub Outlister_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mfdfolder = "\My Flash Disk\Programme"
        sdfolder = "\Storage Card\Programme"
        ' Every local CSV, script and program file is read or written under sAppPath &
        ' "\Outlister_Navi", so that folder must exist for the exports and copies to work.
        sAppPath = Application.StartupPath

        dtPFrom.Value = Now
        ' The default export window runs from now to one year ahead.
        dtPTo.Value = DateAdd(DateInterval.Year, 1, Now)
        CheckBox1.Checked = True
        CheckBox2.Checked = True
        CheckBox3.Checked = False
        CheckBox4.Checked = False
        CheckBox5.Checked = False
        CheckBox6.Checked = False
        CheckBox7.Checked = True
        ' The two resolution choices stay disabled until CheckBox5 is checked;
        ' CheckBox5_CheckedChanged toggles them.
        CheckBox6.Enabled = False
        CheckBox7.Enabled = False
        GroupBox2.Visible = False
        ' Runs after the defaults above so that what is found on the device can override the
        ' target and program-file checkboxes; with no device it only shows a warning.
        activesync_check()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Appointments are exported first; AppointmentsAtDay is also what makes GroupBox2 visible.
        outlooktermine()
        contacts()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        activesync_copy()
    End Sub
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        contacts()
    End Sub

    Public Sub outlooktermine()
        AppointmentsAtDay(dtPFrom.Value, dtPTo.Value)
    End Sub

    ''' <summary>
    ''' Returns the number of restricted items visited, counting filtered-out categories and the
    ''' item that ends the loop. With no declared type the result is an Object.
    ''' </summary>
    Public Function AppointmentsAtDay(ByVal startingDate As System.DateTime, ByVal endingDate As System.DateTime)
        Cursor.Current = Cursors.WaitCursor
        Dim x As Long
        x = 0
        Dim myOlApp As Object = CreateObject("Outlook.Application")
        Dim olNs As Object = myOlApp.GetNamespace("MAPI")
        Dim olFolder As Object = olNs.GetDefaultFolder(9)
        Dim olItems As Outlook.Items = olFolder.Items
        ' Sorting by [Start] before setting IncludeRecurrences lets the restricted collection
        ' expand recurring series into single occurrences in start order. That order is what
        ' allows the loop to stop at the first item past endingDate, which is the only upper bound
        ' on the range.
        olItems.Sort("[Start]")
        olItems.IncludeRecurrences = True
        ' The short date in the current culture, as Outlook reads it in a filter.
        Dim filter As String = startingDate.ToShortDateString()
        ' Both conditions are anchored to the start of startingDate, so items that began earlier
        ' but end after that point also pass; the upper limit is checked in the loop instead.
        filter = "[Start] >= """ & filter & " 00:00 AM"" AND " & "[End] > """ & filter & " 00:00 AM"""
        listbox.Items.Clear()
        listbox.Refresh()
        ' Overwrites any earlier export, using the system ANSI code page.
        Using sw As New System.IO.StreamWriter(sAppPath & "\Outlister_Navi\outlister_events.csv", False, System.Text.Encoding.Default)

            Dim ol
            For Each ol In olItems.Restrict(filter)
                x = x + 1
                With ol
                    ' Because items arrive sorted by Start, everything after the first late item
                    ' is also late, so the loop ends here.
                    If .Start > endingDate Then Exit For
                    ' Categories must equal "Geburtstag" or "Feiertag" exactly, so an item
                    ' carrying several categories is never skipped by these checkboxes.
                    If (Not (CheckBox1.Checked)) And (.Categories = "Geburtstag") Then
                        'nichts
                    ElseIf (Not (CheckBox2.Checked)) And (.Categories = "Feiertag") Then
                        'nichts
                    Else
                        Dim sKategory As String
                        If .Categories <> "" Then
                            sKategory = " " & .Categories & " - "
                        Else
                            sKategory = ""
                        End If
                        listbox.Items.Add(String.Format("{0} - {1} :{2} {3}", .Start, .End, sKategory, .Subject))
                        ' CR and LF each become "##", so a CRLF becomes "####" and every body
                        ' stays on one CSV line.
                        Dim body As String = Replace(Replace(.Body, vbCr, "##"), vbLf, "##")
                        If body <> "" Then
                            Dim str() As String
                            str = body.Split("#")
                            ' Splitting on "#" yields one more part than the string has characters
                            ' only when every character is '#'. Example: a body of just CRLF
                            ' becomes "####" (length 4), splits into 5 empty parts, 4 = 5 - 1, so
                            ' the body is written as empty.
                            If body.Length = str.Length() - 1 Then
                                body = ""
                            End If
                        End If
                        ' Columns are 0 Start, 1 End, 2 CreationTime, 3 IsRecurring, 4 Duration, 5
                        ' Organizer, 6 Categories, 7 Location, 8 Subject, 9 body. Dates go through
                        ' String.Format's default, the general "G" pattern, which is what
                        ' termineloeschen compares against.
                        sw.WriteLine(String.Format("{0};{1};{2};{3};{4};{5};{6};{7};{8};{9}", .Start, .End, .CreationTime, .IsRecurring, .Duration, .Organizer, .Categories, .Location, .Subject, body))
                    End If
                End With
next_record:
            Next
        End Using
        AppointmentsAtDay = x
        Cursor.Current = Cursors.Default
        ' GroupBox2 becomes visible only once an appointment export has finished.
        GroupBox2.Visible = True
    End Function

    Public Sub contacts()
        Cursor.Current = Cursors.WaitCursor
        Dim strStreet As String
        Dim strNr As String
        Dim myOlApp As Object = CreateObject("Outlook.Application")
        Dim olNs As Object = myOlApp.GetNamespace("MAPI")
        ' Items from this default folder are read as contacts (FirstName, LastName, home address
        ' fields).
        Dim olFolder As Object = olNs.GetDefaultFolder(10)
        Dim olItems As Outlook.Items = olFolder.Items
        olItems.Sort("[LastName]")
        olItems.IncludeRecurrences = True
        Using sw As New System.IO.StreamWriter(sAppPath & "\Outlister_Navi\outlister_contacts.csv", False, System.Text.Encoding.Default)

            Dim ol
            For Each ol In olItems
                With ol
                    ' The street line is split in two columns by PosHsNrInStrasse. For example,
                    ' "Hauptstr. 12a" becomes "Hauptstr." and "12a"; a street with no digit from
                    ' the third character on keeps the whole text and gets an empty number.
                    strStreet = StrName(.HomeAddressStreet)
                    strNr = HsNr(.HomeAddressStreet)
                    ' Columns: first name, last name, city, country, postal code, PO box, state,
                    ' street name, house number, home fax, home phone.
                    sw.WriteLine(String.Format("{0};{1};{2};{3};{4};{5};{6};{7};{8};{9};{10}", .FirstName, .LastName, .HomeAddressCity, .HomeAddressCountry, .HomeAddressPostalCode, .HomeAddressPostOfficeBox, .HomeAddressState, strStreet, strNr, .HomeFaxNumber, .HomeTelephoneNumber))
                End With
next_record:
            Next
        End Using
        Cursor.Current = Cursors.Default
    End Sub

    Private Sub activesync_check()
        Dim Dev As New RAPI
        ' The connection is opened only when a device is present, and it is closed at the end of
        ' this branch.
        If Dev.DevicePresent Then
            Dev.Connect()
            CheckBox3.Checked = False
            CheckBox4.Checked = False
            ' Checking CheckBox5 raises CheckBox5_CheckedChanged, which enables the resolution
            ' choices. The flash-disk and storage-card flags start cleared and are set again below
            ' only where an events file is found.
            CheckBox5.Checked = True
            CheckBox6.Checked = False
            CheckBox7.Checked = True
            Dim Meldung As MsgBoxResult
            If Dev.DeviceFileExists(mfdfolder & "\Outlister\outlister_events_new.csv") Or Dev.DeviceFileExists(mfdfolder & "\Outlister\outlister_events_delete.csv") Then
                Meldung = MsgBox("Soll ein Abgleich mit den Daten auf dem mobilen Gerät erfolgen?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "Datenabgleich")
            End If
            If Dev.DeviceFileExists(mfdfolder & "\Outlister\outlister_events.csv") Then
                ' Without a prompt the answer is No: nothing is imported, and the device files stay
                ' for the next connection.
                Meldung = vbNo
                If Dev.DeviceFileExists(mfdfolder & "\Outlister\outlister_events_new.csv") Or Dev.DeviceFileExists(mfdfolder & "\Outlister\outlister_events_delete.csv") Then
                    Meldung = MsgBox("Soll ein Abgleich mit den Daten auf dem mobilen Gerät(MFD) erfolgen?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "Datenabgleich")
                End If
                ' An existing events file on the flash disk marks it as a copy target for
                ' activesync_copy.
                CheckBox3.Checked = True
                If Dev.DeviceFileExists(mfdfolder & "\Outlister\outlister_events_new.csv") Then
                    ' CopyFileFromDevice takes the desktop path first and the device path second;
                    ' the local file is overwritten. The same local file is used for the
                    ' flash-disk and storage-card passes.
                    Dev.CopyFileFromDevice(sAppPath & "\Outlister_Navi\outlister_events_new.csv", mfdfolder & "\Outlister\outlister_events_new.csv", True)
                    ' Lines end in CRLF, CR or LF.
                    newzeilen = System.IO.File.ReadAllLines(sAppPath & "\Outlister_Navi\outlister_events_new.csv", System.Text.Encoding.Default)
                    ' On Yes the new events are added before the delete list is applied. Both
                    ' files are then removed on device and desktop so they are not imported twice.
                    If Meldung = vbYes Then
                        If UBound(newzeilen) > -1 Then
                            termineneu()
                        End If
                        ' A failed delete is ignored; a file left on the device would be offered
                        ' again on the next connection.
                        On Error Resume Next
                        Dev.DeleteDeviceFile(mfdfolder & "\Outlister\outlister_events_new.csv")
                        System.IO.File.Delete(sAppPath & "\Outlister_Navi\outlister_events_new.csv")
                        On Error GoTo 0
                    End If
                End If
                If Dev.DeviceFileExists(mfdfolder & "\Outlister\outlister_events_delete.csv") Then
                    Dev.CopyFileFromDevice(sAppPath & "\Outlister_Navi\outlister_events_delete.csv", mfdfolder & "\Outlister\outlister_events_delete.csv", True)
                    loeschzeilen = System.IO.File.ReadAllLines(sAppPath & "\Outlister_Navi\outlister_events_delete.csv", System.Text.Encoding.Default)
                    If Meldung = vbYes Then
                        If UBound(loeschzeilen) > -1 Then
                            termineloeschen()
                        End If
                        On Error Resume Next
                        Dev.DeleteDeviceFile(mfdfolder & "\Outlister\outlister_events_delete.csv")
                        System.IO.File.Delete(sAppPath & "\Outlister_Navi\outlister_events_delete.csv")
                        On Error GoTo 0
                    End If
                End If
            End If
            ' Same handling for the storage card, with its own prompt. When both folders hold
            ' change files the user is asked once per folder and each folder's lines are imported
            ' separately.
            If Dev.DeviceFileExists(sdfolder & "\Outlister\outlister_events.csv") Then
                Meldung = vbNo
                If Dev.DeviceFileExists(sdfolder & "\Outlister\outlister_events_new.csv") Or Dev.DeviceFileExists(sdfolder & "\Outlister\outlister_events_delete.csv") Then
                    Meldung = MsgBox("Soll ein Abgleich mit den Daten auf dem mobilen Gerät(SD) erfolgen?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, "Datenabgleich")
                End If
                CheckBox4.Checked = True
                If Dev.DeviceFileExists(sdfolder & "\Outlister\outlister_events_new.csv") Then
                    Dev.CopyFileFromDevice(sAppPath & "\Outlister_Navi\outlister_events_new.csv", sdfolder & "\Outlister\outlister_events_new.csv", True)
                    newzeilen = System.IO.File.ReadAllLines(sAppPath & "\Outlister_Navi\outlister_events_new.csv", System.Text.Encoding.Default)
                    If Meldung = vbYes Then
                        If UBound(newzeilen) > -1 Then
                            termineneu()
                        End If
                        On Error Resume Next
                        Dev.DeleteDeviceFile(sdfolder & "\Outlister\outlister_events_new.csv")
                        System.IO.File.Delete(sAppPath & "\Outlister_Navi\outlister_events_new.csv")
                        On Error GoTo 0
                    End If
                End If
                If Dev.DeviceFileExists(sdfolder & "\Outlister\outlister_events_delete.csv") Then
                    Dev.CopyFileFromDevice(sAppPath & "\Outlister_Navi\outlister_events_delete.csv", sdfolder & "\Outlister\outlister_events_delete.csv", True)
                    loeschzeilen = System.IO.File.ReadAllLines(sAppPath & "\Outlister_Navi\outlister_events_delete.csv", System.Text.Encoding.Default)
                    If Meldung = vbYes Then
                        If UBound(loeschzeilen) > -1 Then
                            termineloeschen()
                        End If
                        On Error Resume Next
                        Dev.DeleteDeviceFile(sdfolder & "\Outlister\outlister_events_delete.csv")
                        System.IO.File.Delete(sAppPath & "\Outlister_Navi\outlister_events_delete.csv")
                        On Error GoTo 0
                    End If
                End If
            End If
            ' A script already on the device clears CheckBox5, so the next copy sends only the
            ' data files instead of reinstalling the program files.
            If Dev.DeviceFileExists(mfdfolder & "\Outlister\outlister.mscr") Then
                CheckBox5.Checked = False
            End If
            If Dev.DeviceFileExists(sdfolder & "\Outlister\outlister.mscr") Then
                CheckBox5.Checked = False
            End If
            Dev.Disconnect()
        Else
            MsgBox("Gerät nicht angeschlossen", vbExclamation, "Achtung!")
        End If
    End Sub

    Public Sub termineloeschen()
        Dim x As Long
        Dim y As Long
        Dim myOlApp As Object = CreateObject("Outlook.Application")
        Dim olNs As Object = myOlApp.GetNamespace("MAPI")
        Dim olFolder As Object = olNs.GetDefaultFolder(9)
        Dim olItems As Outlook.Items = olFolder.Items
        Dim ol
        Dim Zeile As String()
        ' The loop walks downwards so that deleting item x never shifts the indices of the items
        ' still to visit.
        For x = olItems.Count To 1 Step -1
            ol = olItems.Item(x)
            With ol
                ' Every delete line is compared with every calendar item. A line with fewer than
                ' nine fields throws on the index, and the empty Catch skips just that line.
                For y = 0 To UBound(loeschzeilen)
                    Try
                        Zeile = Split(loeschzeilen(y), ";")
                        If Zeile(0) <> "" Then
                            ' The key is Start, End, Categories, Location and Subject (columns 0,
                            ' 1, 6, 7, 8). Start and End are formatted with "G", the same format
                            ' the export writes, so a line read back from an exported file matches
                            ' its item when the culture is unchanged.
                            If Zeile(0) & ";" & Zeile(1) & ";" & Zeile(6) & ";" & Zeile(7) & ";" & Zeile(8) = String.Format("{0:G}", ol.Start) & ";" & String.Format("{0:G}", ol.End) & ";" & .Categories & ";" & .Location & ";" & .Subject Then
                                ol.delete()
                            End If
                        End If
                    Catch
                    End Try
                Next
            End With
        Next
    End Sub

    Public Sub termineneu()
        Dim y As Long
        Dim myOlApp As Object = CreateObject("Outlook.Application")
        Dim olNs As Object = myOlApp.GetNamespace("MAPI")
        Dim olFolder As Object = olNs.GetDefaultFolder(9)
        Dim olItems As Outlook.Items = olFolder.Items
        Dim ol
        Dim Zeile As String()
        ' Each line with a non-empty first field becomes one new item saved in the folder. A line
        ' whose dates or fields fail, or one with fewer than ten fields, is dropped by the empty
        ' Catch, and later lines continue.
        For y = 0 To UBound(newzeilen)
            Try
                Zeile = Split(newzeilen(y), ";")
                If Zeile(0) <> "" Then
                    ol = olItems.Add()
                    With ol
                        ' The date strings are assigned late-bound and must convert to dates;
                        ' otherwise the assignment throws and the line is skipped.
                        .Start = Zeile(0)
                        .End = Zeile(1)
                        .Categories = Zeile(6)
                        .Location = Zeile(7)
                        .Subject = Zeile(8)
                        ' The body is stored as read, so any "##" line-break markers from the
                        ' export remain in it.
                        .Body = Zeile(9)
                        .Save()
                    End With
                End If
            Catch
            End Try
        Next
    End Sub

    Private Sub activesync_copy()
        Dim theFolder As Object
        Dim fileSystem As Object
        Dim subFolder As Object
        Dim theFile As Object
        Dim Dev As New RAPI
        If Dev.DevicePresent Then
            Dev.Connect()
            Cursor.Current = Cursors.WaitCursor
            ' CheckBox3 selects the flash-disk folder. The events, contacts and waiting-script
            ' files are always sent there, overwriting older copies.
            If CheckBox3.Checked = True Then
                ' Creating a directory that already exists raises an error, which is ignored here.
                On Error Resume Next
                Dev.CreateDeviceDirectory(mfdfolder)
                Dev.CreateDeviceDirectory(mfdfolder & "\Outlister")
                On Error GoTo 0
                Dev.CopyFileToDevice(sAppPath & "\Outlister_Navi\outlister_events.csv", mfdfolder & "\Outlister\outlister_events.csv", True)
                Dev.CopyFileToDevice(sAppPath & "\Outlister_Navi\outlister_contacts.csv", mfdfolder & "\Outlister\outlister_contacts.csv", True)
                Dev.CopyFileToDevice(sAppPath & "\Outlister_Navi\warten.mscr", mfdfolder & "\Outlister\warten.mscr", True)
                ' With CheckBox5 every top-level file of Outlister_Navi is also copied.
                ' OutList_mfd.xml is additionally placed as the navigation menu entry.
                If CheckBox5.Checked = True Then
                    fileSystem = CreateObject("Scripting.FileSystemObject")
                    theFolder = fileSystem.GetFolder(sAppPath & "\Outlister_Navi")
                    For Each theFile In theFolder.Files
                        Dev.CopyFileToDevice(theFile.path, mfdfolder & "\Outlister\" & theFile.name, True)
                        If theFile.name = "OutList_mfd.xml" Then
                            Dev.CopyFileToDevice(theFile.path, "\My Flash Disk\navigation\menu\desktop\OutList.xml", True)
                        End If
                    Next
                    On Error Resume Next
                    Dev.CreateDeviceDirectory(mfdfolder & "\Outlister\icons")
                    On Error GoTo 0
                    ' Files of each subfolder go to a same-named folder under Outlister; only the
                    ' icons folder is created beforehand. OutList.png is also placed in the
                    ' navigation menu.
                    For Each subFolder In theFolder.SubFolders
                        For Each theFile In subFolder.Files
                            Dev.CopyFileToDevice(theFile.path, mfdfolder & "\Outlister\" & subFolder.name & "\" & theFile.name, True)
                            If theFile.name = "OutList.png" Then
                                Dev.CopyFileToDevice(theFile.path, "\My Flash Disk\navigation\menu\desktop\OutList.png", True)
                            End If
                        Next
                    Next
                    ' The desktop shortcut is replaced. Its target is quoted because the program
                    ' path contains spaces.
                    On Error Resume Next
                    Dev.DeleteDeviceFile("\Windows\Desktop\Outlister.lnk")
                    Dev.CreateDeviceShortcut("\Windows\Desktop\Outlister.lnk", """" & mfdfolder & "\Outlister\outlister.exe""")
                    On Error GoTo 0
                    ' CheckBox6 and CheckBox7 are kept mutually exclusive by their handlers, so
                    ' exactly one script variant is copied as outlister.mscr.
                    If CheckBox6.Checked = True Then
                        Dev.CopyFileToDevice(sAppPath & "\Outlister_Navi\outlister_320x240.mscr", mfdfolder & "\Outlister\outlister.mscr", True)
                    End If
                    If CheckBox7.Checked = True Then
                        Dev.CopyFileToDevice(sAppPath & "\Outlister_Navi\outlister_480x272.mscr", mfdfolder & "\Outlister\outlister.mscr", True)
                    End If
                End If
                MsgBox("Übertragung nach " & mfdfolder & " erfolgreich beendet", vbInformation, "Hinweis")
            End If

            ' Same steps for the storage card. When both targets are checked this pass runs
            ' second, so the menu XML, the PNG and the desktop shortcut end up pointing at the
            ' storage-card copy. The menu files are still written to the flash disk.
            If CheckBox4.Checked = True Then
                On Error Resume Next
                Dev.CreateDeviceDirectory(sdfolder)
                Dev.CreateDeviceDirectory(sdfolder & "\Outlister")
                On Error GoTo 0
                Dev.CopyFileToDevice(sAppPath & "\Outlister_Navi\outlister_events.csv", sdfolder & "\Outlister\outlister_events.csv", True)
                Dev.CopyFileToDevice(sAppPath & "\Outlister_Navi\outlister_contacts.csv", sdfolder & "\Outlister\outlister_contacts.csv", True)
                Dev.CopyFileToDevice(sAppPath & "\Outlister_Navi\warten.mscr", sdfolder & "\Outlister\warten.mscr", True)
                If CheckBox5.Checked = True Then
                    fileSystem = CreateObject("Scripting.FileSystemObject")
                    theFolder = fileSystem.GetFolder(sAppPath & "\Outlister_Navi")
                    For Each theFile In theFolder.Files
                        Dev.CopyFileToDevice(theFile.path, sdfolder & "\Outlister\" & theFile.name, True)
                        If theFile.name = "OutList_sd.xml" Then
                            Dev.CopyFileToDevice(theFile.path, "\My Flash Disk\navigation\menu\desktop\OutList.xml", True)
                        End If
                    Next
                    On Error Resume Next
                    Dev.CreateDeviceDirectory(sdfolder & "\Outlister\icons")
                    On Error GoTo 0
                    For Each subFolder In theFolder.SubFolders
                        For Each theFile In subFolder.Files
                            Dev.CopyFileToDevice(theFile.path, sdfolder & "\Outlister\" & subFolder.name & "\" & theFile.name, True)
                            If theFile.name = "OutList.png" Then
                                Dev.CopyFileToDevice(theFile.path, "\My Flash Disk\navigation\menu\desktop\OutList.png", True)
                            End If
                        Next
                    Next
                    On Error Resume Next
                    Dev.DeleteDeviceFile("\Windows\Desktop\Outlister.lnk")
                    Dev.CreateDeviceShortcut("\Windows\Desktop\Outlister.lnk", """" & sdfolder & "\Outlister\outlister.exe""")
                    On Error GoTo 0
                    If CheckBox6.Checked = True Then
                        Dev.CopyFileToDevice(sAppPath & "\Outlister_Navi\outlister_320x240.mscr", sdfolder & "\Outlister\outlister.mscr", True)
                    End If
                    If CheckBox7.Checked = True Then
                        Dev.CopyFileToDevice(sAppPath & "\Outlister_Navi\outlister_480x272.mscr", sdfolder & "\Outlister\outlister.mscr", True)
                    End If
                End If
                MsgBox("Übertragung nach " & sdfolder & " erfolgreich beendet", vbInformation, "Hinweis")
            End If
            Cursor.Current = Cursors.Default
            Dev.Disconnect()
        Else
            MsgBox("Gerät nicht angeschlossen", vbExclamation, "Achtung!")
        End If
    End Sub

    ''' <summary>
    ''' Returns an empty list when the file does not exist.
    ''' </summary>
    Public Function TXT2ListOfString(ByVal FullPath As String) As List(Of String)
        Dim lstStr As New List(Of String)
        If System.IO.File.Exists(FullPath) Then
            lstStr.AddRange(System.IO.File.ReadAllLines(FullPath, System.Text.Encoding.Default))
        End If
        Return lstStr
    End Function
    ''' <summary>
    ''' Returns False without writing when the parent directory is missing; the directory is not
    ''' created.
    ''' </summary>
    Public Function ListOfString2TXT(ByVal FullPath As String, ByVal lst As List(Of String)) As Boolean
        Dim fInfo As New System.IO.FileInfo(FullPath)
        If fInfo.Directory.Exists Then
            System.IO.File.WriteAllLines(FullPath, lst.ToArray, System.Text.Encoding.Default)
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Unlike TXT2ListOfString, a missing file yields Nothing rather than an empty array.
    ''' </summary>
    Public Function TXT2StringArray(ByVal FullPath As String) As String()
        Dim strAr() As String = Nothing

        If System.IO.File.Exists(FullPath) Then
            strAr = System.IO.File.ReadAllLines(FullPath, System.Text.Encoding.Default)
        End If
        Return strAr
    End Function
    Public Function StringArray2TXT(ByVal FullPath As String, ByVal strar() As String) As Boolean
        Dim fInfo As New System.IO.FileInfo(FullPath)
        If fInfo.Directory.Exists Then
            System.IO.File.WriteAllLines(FullPath, strar, System.Text.Encoding.Default)
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Reads raw bytes with no encoding; a missing file yields Nothing.
    ''' </summary>
    Public Function TXT2ByteArray(ByVal FullPath As String) As Byte()
        Dim byAr() As Byte = Nothing
        If System.IO.File.Exists(FullPath) Then
            byAr = System.IO.File.ReadAllBytes(FullPath)
        End If
        Return byAr
    End Function
    Public Function ByteArray2TXT(ByVal FullPath As String, ByVal byAr() As Byte) As Boolean
        Dim fInfo As New System.IO.FileInfo(FullPath)
        If fInfo.Directory.Exists Then
            System.IO.File.WriteAllBytes(FullPath, byAr)
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' A missing file yields an empty string, so it cannot be told apart from an empty file.
    ''' </summary>
    Public Function TXT2String(ByVal FullPath As String) As String
        Dim strOut As String = ""
        If System.IO.File.Exists(FullPath) Then
            strOut = System.IO.File.ReadAllText(FullPath, System.Text.Encoding.Default)
        End If
        Return strOut
    End Function
    Public Function String2TXT(ByVal FullPath As String, ByVal str As String) As Boolean
        Dim fInfo As New System.IO.FileInfo(FullPath)
        If fInfo.Directory.Exists Then
            System.IO.File.WriteAllText(FullPath, str, System.Text.Encoding.Default)
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' CheckBox6 and CheckBox7 keep exactly one of the two checked. Checking 6 clears 7; 7's
    ''' handler then sets 6 to True, which is already its value, so no further event fires and the
    ''' cascade stops.
    ''' </summary>
    Private Sub CheckBox6_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox6.CheckedChanged
        If CheckBox6.Checked Then
            CheckBox7.Checked = False
        Else
            CheckBox7.Checked = True
        End If
    End Sub

    Private Sub CheckBox7_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox7.CheckedChanged
        If CheckBox7.Checked Then
            CheckBox6.Checked = False
        Else
            CheckBox6.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' The resolution choice only matters when program files are copied, so it is enabled only with
    ''' CheckBox5.
    ''' </summary>
    Private Sub CheckBox5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox5.CheckedChanged
        If CheckBox5.Checked Then
            CheckBox6.Enabled = True
            CheckBox7.Enabled = True
        Else
            CheckBox6.Enabled = False
            CheckBox7.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Scans from the last character down to the third, so the last digit found is the leftmost one
    ''' at position 3 or later. The returned value is where that digit character first occurs in the
    ''' whole string, via InStr. Example: "Hauptstr. 12a" finds '2' at 12, then '1' at 11, and
    ''' returns 11. Empty or short strings return 0.
    ''' </summary>
    Public Function PosHsNrInStrasse(ByVal Strasse As String) As Integer
        Dim i As Integer
        Dim iPos As Integer
        Dim sZ As String
        Dim iLen As Integer
        iLen = Len(Strasse)
        iPos = 0
        For i = iLen To 3 Step -1
            sZ = Mid(Strasse, i, 1)
            If IsNumeric(sZ) Then
                iPos = InStr(Strasse, sZ)
            End If
        Next
        Return iPos
    End Function

    Public Function HsNr(ByVal Strasse As String) As String
        Dim iLen As Integer
        Dim iPos As Integer
        iPos = PosHsNrInStrasse(Strasse)
        iLen = Len(Strasse)
        If iPos > 0 Then
            ' Returns everything from the found position to the end. With "Hauptstr. 12a", 13 - 11
            ' + 1 = 3 characters, giving "12a".
            Return Strings.Right(Strasse, iLen - iPos + 1)
        End If
        Return ""
    End Function
    Public Function StrName(ByVal Strasse As String) As String
        Dim iPos As Integer
        iPos = PosHsNrInStrasse(Strasse)
        If iPos > 0 Then
            ' Takes the text before the number and trims the space. With "Hauptstr. 12a", Left(…,
            ' 10) is "Hauptstr. " and the result is "Hauptstr.".
            Return Trim(Strings.Left(Strasse, iPos - 1))
        End If
        ' Without a number the whole input is returned as the street name.
        Return Strasse
    End Function

End Class
