Imports System.IO

''' <summary>One test for each job in JOBS.md, driven through the form as the program runs it.</summary>
Public Class JobTests
    Inherits FormTest

    ''' <summary>
    ''' Read once, so the calendar written in the constructor and every date that a test expects
    ''' rest on the same day.
    ''' </summary>
    Private ReadOnly day As Date = Today

    ''' <summary>
    ''' xUnit builds a new instance for each test, so each test starts from this calendar and these
    ''' contacts, in the store folder that the base constructor has just made.
    ''' </summary>
    Public Sub New()
        ' Vorher lies 30 days back and Nachher 400 days ahead, outside the default range from
        ' today to a year on. Only Anna (day 1), Zahnarzt (day 2, 10:00) and Weihnachten (day 3)
        ' remain, and they are written out of start order. Zahnarzt's body holds a CRLF to test
        ' how line breaks are written.
        WriteCalendar(Appointment(day.AddDays(2).AddHours(10), 1, "Zahnarzt", body:="Zeile eins" & vbCrLf & "Zeile zwei"),
                      Appointment(day.AddDays(1), 24, "Anna", "Geburtstag"),
                      Appointment(day.AddDays(3), 24, "Weihnachten", "Feiertag"),
                      Appointment(day.AddDays(-30), 1, "Vorher"),
                      Appointment(day.AddDays(400), 1, "Nachher"))
        ' Zeller comes before Abel here, so a sorted export shows in its order. Abel has no city
        ' and a street without a house number.
        Call <items>
                 <item><FirstName>Max</FirstName><LastName>Zeller</LastName><HomeAddressStreet>Hauptstraße 12a</HomeAddressStreet><HomeAddressCity>Berlin</HomeAddressCity></item>
                 <item><FirstName>Eva</FirstName><LastName>Abel</LastName><HomeAddressStreet>Am Markt</HomeAddressStreet></item>
             </items>.Save(Path.Combine(Store, "contacts.xml"))
    End Sub

    ''' <summary>
    ''' With no LayOutDevice call, the device folder is missing and DevicePresent is False.
    ''' </summary>
    <Fact>
    Public Sub StartWithoutDeviceSaysSoAndSetsTheDefaults()
        Dim form = Open()
        Assert.Equal({"Achtung!"}, Captions)
        Assert.Equal("Outlister - Termine für das mobile Gerät", form.Titel.Text)
        Assert.NotNull(form.Icon)
        Assert.Equal(Today, form.dtPFrom.Value.Date)
        Assert.Equal(Today.AddYears(1), form.dtPTo.Value.Date)
        Assert.True(form.CheckBox1.Checked AndAlso form.CheckBox2.Checked)
        Assert.False(form.GroupBox2.Visible)
        Click(form.Button1)
        Click(form.Button2)
        ' Click replaces Captions, so this checks only Button2's boxes: Button2 shows one Achtung!
        ' box of its own without a device.
        Assert.Equal({"Achtung!"}, Captions)
    End Sub

    ''' <summary>
    ''' Both program folders exist, but at first only Mfd holds an events file and neither holds
    ''' outlister.mscr.
    ''' </summary>
    <Fact>
    Public Sub StartWithDeviceChecksEachFolderWithEventsAndSetupUnlessDone()
        LayOutDevice()
        File.WriteAllText(Path.Combine(Mfd, "outlister_events.csv"), "")
        Dim form = Open()
        ' With a device present, the start shows no box.
        Assert.Empty(Captions)
        Assert.True(form.CheckBox3.Checked)
        Assert.False(form.CheckBox4.Checked)
        Assert.True(form.CheckBox5.Checked)
        File.WriteAllText(Path.Combine(Sd, "outlister_events.csv"), "")
        File.WriteAllText(Path.Combine(Sd, "outlister.mscr"), "")
        form = Open()
        Assert.True(form.CheckBox3.Checked AndAlso form.CheckBox4.Checked)
        ' Once Sd holds outlister.mscr, the setup box stays clear, though Mfd still has no script.
        Assert.False(form.CheckBox5.Checked)
    End Sub

    <Fact>
    Public Sub ExportAppointmentsListsAndWritesTheRangeInStartOrder()
        Dim form = Open()
        Click(form.Button1)
        ' The subject is the last space-separated word of each list entry, and the entries follow
        ' start order.
        Assert.Equal({"Anna", "Zahnarzt", "Weihnachten"}, form.listbox.Items.Cast(Of String)().Select(Function(s) s.Split(" "c).Last()))
        Dim lines = File.ReadAllLines(Path.Combine(Navi, "outlister_events.csv"))
        ' Three lines, one for each appointment in range, and no header line.
        Assert.Equal(3, lines.Length)
        Dim zahnarzt = lines(1).Split(";"c)
        ' Start and end are written with the current culture's default date format: 10:00 and
        ' 11:00 on day 2.
        Assert.Equal({String.Format("{0}", day.AddDays(2).AddHours(10)), String.Format("{0}", day.AddDays(2).AddHours(11))}, zahnarzt.Take(2))
        ' Fields 3 to 9 hold False, 60 (the one-hour length in minutes), three empty fields, the
        ' subject and the body, whose CRLF is written as ##. Field 2 is not checked.
        Assert.Equal({"False", "60", "", "", "", "Zahnarzt", "Zeile eins##Zeile zwei"}, zahnarzt.Skip(3))
        Assert.True(File.Exists(Path.Combine(Navi, "outlister_contacts.csv")))
        Assert.True(form.GroupBox2.Visible)
    End Sub

    ''' <summary>
    ''' Contact rows have eleven fields: first name, last name, city at index 2, street name at 7
    ''' and house number at 8.
    ''' </summary>
    <Fact>
    Public Sub ExportContactsSortsByLastNameAndSplitsTheStreet()
        Dim form = Open()
        Click(form.Button3)
        Assert.Equal({"Eva;Abel;;;;;;Am Markt;;;", "Max;Zeller;Berlin;;;;;Hauptstraße;12a;;"}, File.ReadAllLines(Path.Combine(Navi, "outlister_contacts.csv")))
    End Sub

    <Fact>
    Public Sub TransferWithSetupCopiesEverythingToEachFolder()
        LayOutDevice()
        File.WriteAllText(Path.Combine(Mfd, "outlister_events.csv"), "")
        File.WriteAllText(Path.Combine(Sd, "outlister_events.csv"), "")
        Dim form = Open()
        ' The setup box is already set because neither folder holds outlister.mscr, which enables
        ' CheckBox6. Checking CheckBox6 picks the 320x240 script, which then arrives as
        ' outlister.mscr.
        form.CheckBox6.Checked = True
        Click(form.Button1)
        Click(form.Button2)
        ' One Hinweis box for each of the two program folders, counted from Button2 only.
        Assert.Equal({"Hinweis", "Hinweis"}, Captions)
        For Each folder In {Mfd, Sd}
            For Each name In {"outlister_events.csv", "outlister_contacts.csv", "warten.mscr", "OutList_mfd.xml", "OutList_sd.xml", "outlister_480x272.mscr", Path.Combine("icons", "OutList.png")}
                Assert.Equal(File.ReadAllBytes(Path.Combine(Navi, name)), File.ReadAllBytes(Path.Combine(folder, name)))
            Next
            Assert.Equal(File.ReadAllText(Path.Combine(Navi, "outlister_320x240.mscr")), File.ReadAllText(Path.Combine(folder, "outlister.mscr")))
        Next
        Dim menu As String = Path.Combine(Device, "My Flash Disk", "navigation", "menu", "desktop")
        ' The desktop menu gets the Storage Card variant of the menu file.
        Assert.Equal(File.ReadAllText(Path.Combine(Navi, "OutList_sd.xml")), File.ReadAllText(Path.Combine(menu, "OutList.xml")))
        Assert.True(File.Exists(Path.Combine(menu, "OutList.png")))
        ' The shortcut file holds the target's length, # and the target, so Contains finds the
        ' path.
        Assert.Contains("\Storage Card\Programme\Outlister\outlister.exe", File.ReadAllText(Path.Combine(Device, "Windows", "Desktop", "Outlister.lnk")))
    End Sub

    ''' <summary>
    ''' Runs in a separate process so that the program starts from AppDir and finds the sync files
    ''' there.
    ''' </summary>
    <Fact>
    Public Sub SyncBackYesAddsAndDeletesAndRemovesTheFiles()
        Dim files = LayOutSync()
        Assert.Equal("Datenabgleich|Datenabgleich", StartFromAppDir(DialogResult.Yes))
        ' Anna and Zahnarzt are gone. The new items come last because a saved new item is appended
        ' to the store's root.
        Assert.Equal({"Weihnachten", "Vorher", "Nachher", "Neu eins", "Neu zwei"}, Calendar())
        Assert.All(files, Sub(f) Assert.False(File.Exists(f)))
    End Sub

    <Fact>
    Public Sub SyncBackNoChangesNothingAndKeepsTheFiles()
        Dim files = LayOutSync()
        Dim before = File.ReadAllText(Path.Combine(Store, "calendar.xml"))
        Assert.Equal("Datenabgleich|Datenabgleich", StartFromAppDir(DialogResult.No))
        Assert.Equal(before, File.ReadAllText(Path.Combine(Store, "calendar.xml")))
        ' Only the two device files are checked, which are the first two in LayOutSync's array.
        Assert.All(files.Take(2), Sub(f) Assert.True(File.Exists(f)))
    End Sub

    ''' <summary>
    ''' The device's new and delete files, with CRLF line ends; gives them and their copies in
    ''' Outlister_Navi.
    ''' </summary>
    Private Function LayOutSync() As String()
        LayOutDevice()
        ' The events file marks Mfd as a program folder. Sd has none, so the sync files lie in Mfd
        ' only.
        File.WriteAllText(Path.Combine(Mfd, "outlister_events.csv"), "")
        ' Rows take the export layout: start at 0, end at 1, categories at 6 and subject at 8.
        ' Each row ends in CRLF.
        Dim line = Function(start As Date, hours As Integer, categories As String, subject As String) String.Format("{0};{1};;;;;{2};;{3};" & vbCrLf, start, start.AddHours(hours), categories, subject)
        File.WriteAllText(Path.Combine(Mfd, "outlister_events_new.csv"), line(day.AddDays(5).AddHours(9), 1, "", "Neu eins") & line(day.AddDays(6).AddHours(9), 2, "Arbeit", "Neu zwei"))
        ' Both rows match the constructor's Anna and Zahnarzt on start, end, categories and
        ' subject.
        File.WriteAllText(Path.Combine(Mfd, "outlister_events_delete.csv"), line(day.AddDays(1), 24, "Geburtstag", "Anna") & line(day.AddDays(2).AddHours(10), 1, "", "Zahnarzt"))
        Return {Path.Combine(Mfd, "outlister_events_new.csv"), Path.Combine(Mfd, "outlister_events_delete.csv"), Path.Combine(Navi, "outlister_events_new.csv"), Path.Combine(Navi, "outlister_events_delete.csv")}
    End Function

    <Fact>
    Public Sub FileHelpersWriteAndReadWholeFiles()
        ' Each write replaces the file, since every read gives back only the last values written.
        Dim form = Open()
        Dim file As String = Path.Combine(Navi, "helper.txt")
        Assert.True(form.ListOfString2TXT(file, New List(Of String) From {"a", "b"}))
        Assert.Equal({"a", "b"}, form.TXT2ListOfString(file))
        Assert.True(form.StringArray2TXT(file, {"b", "c"}))
        Assert.Equal({"b", "c"}, form.TXT2StringArray(file))
        Assert.True(form.ByteArray2TXT(file, {1, 2, 3}))
        Assert.Equal(New Byte() {1, 2, 3}, form.TXT2ByteArray(file))
        Assert.True(form.String2TXT(file, "ganz"))
        Assert.Equal("ganz", form.TXT2String(file))
    End Sub
End Class
