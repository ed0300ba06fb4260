Imports System.IO

''' <summary>The rules, branches and error paths that the jobs rest on.</summary>
Public Class RuleTests
    Inherits FormTest

    <Fact>
    Public Sub StreetSplitsIntoNameAndHouseNumber()
        Dim form = Open()
        ' The street is split at the house number. A street without a digit keeps its whole text
        ' as the name and gets an empty number.
        Assert.Equal({"Am Ring", "5"}, {form.StrName("Am Ring 5"), form.HsNr("Am Ring 5")})
        ' Hauptstraße has 11 characters and a space, so 12a begins at the 1-based position 13.
        Assert.Equal({"Hauptstraße", "12a", "13"}, {form.StrName("Hauptstraße 12a"), form.HsNr("Hauptstraße 12a"), CStr(form.PosHsNrInStrasse("Hauptstraße 12a"))})
        Assert.Equal({"Am Markt", ""}, {form.StrName("Am Markt"), form.HsNr("Am Markt")})
    End Sub

    <Fact>
    Public Sub BirthdayAndHolidayBoxesLeaveOutTheirCategoryOnly()
        WriteCalendar(Appointment(Today.AddDays(1), 24, "Anna", "Geburtstag"), Appointment(Today.AddDays(2), 24, "Ostern", "Feiertag"), Appointment(Today.AddDays(3), 1, "Treffen", "Geburtstag, Arbeit"))
        Dim form = Open()
        ' Each call clicks Button1 again, which rewrites the events file, and then reads the
        ' subject field at index 8.
        Dim exported = Function(birthdays As Boolean, holidays As Boolean)
                           form.CheckBox1.Checked = birthdays
                           form.CheckBox2.Checked = holidays
                           Click(form.Button1)
                           Return File.ReadAllLines(Path.Combine(Navi, "outlister_events.csv")).Select(Function(l) l.Split(";"c)(8))
                       End Function
        ' Treffen stays in both runs: a category list that only contains Geburtstag is not left
        ' out.
        Assert.Equal({"Ostern", "Treffen"}, exported(False, True))
        Assert.Equal({"Anna", "Treffen"}, exported(True, False))
    End Sub

    <Fact>
    Public Sub RangeEndsAtTheEndPickersTimeOfDay()
        WriteCalendar(Appointment(Today.AddDays(2).AddHours(10), 1, "Vormittag"), Appointment(Today.AddDays(2).AddHours(14), 1, "Nachmittag"))
        Dim form = Open()
        ' At 12:00 on day 2, the 10:00 appointment is in range and the 14:00 one is not.
        form.dtPTo.Value = Today.AddDays(2).AddHours(12)
        Click(form.Button1)
        Assert.Equal(1, form.listbox.Items.Count)
        Assert.EndsWith("Vormittag", CStr(form.listbox.Items(0)))
    End Sub

    <Fact>
    Public Sub DeleteKeyIsStartEndCategoriesLocationAndSubject()
        Dim start As Date = Today.AddDays(1).AddHours(8)
        WriteCalendar(Appointment(start, 1, "Eins"), Appointment(start, 1, "Zwei"), Appointment(start, 2, "Eins"))
        Dim form = Open()
        ' Fields 2 to 5 and 9 differ from the calendar, yet the row still matches the first Eins
        ' by start, end, empty categories, empty location and subject.
        form.loeschzeilen = {String.Format("{0};{1};anders;True;0;jemand;;;Eins;x", start, start.AddHours(1))}
        form.termineloeschen()
        ' Zwei differs in subject, and the second Eins ends an hour later, so both are kept.
        Assert.Equal({"Zwei", "Eins"}, Calendar())
    End Sub

    <Fact>
    Public Sub LayoutBoxesAreExclusiveAndEnabledOnlyWithSetup()
        Dim form = Open()
        ' Setup is clear because the device is missing, which disables both layout boxes.
        Assert.False(form.CheckBox6.Enabled OrElse form.CheckBox7.Enabled)
        form.CheckBox5.Checked = True
        Assert.True(form.CheckBox6.Enabled AndAlso form.CheckBox7.Enabled)
        form.CheckBox6.Checked = True
        Assert.False(form.CheckBox7.Checked)
        form.CheckBox6.Checked = False
        Assert.True(form.CheckBox7.Checked)
    End Sub

    <Fact>
    Public Sub TransferWithoutSetupCopiesOnlyTheTwoListsAndTheWaitScript()
        LayOutDevice()
        File.WriteAllText(Path.Combine(Mfd, "outlister_events.csv"), "")
        ' outlister.mscr marks setup as done in Mfd. Sd has no events file and so gets nothing.
        File.WriteAllText(Path.Combine(Mfd, "outlister.mscr"), "")
        Dim form = Open()
        Click(form.Button1)
        Click(form.Button2)
        Assert.Equal({"Hinweis"}, Captions)
        ' Ordinal sorting gives a fixed order. The outlister.mscr listed here is the one the test
        ' wrote.
        Assert.Equal({"outlister.mscr", "outlister_contacts.csv", "outlister_events.csv", "warten.mscr"}, Directory.GetFileSystemEntries(Mfd).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f, StringComparer.Ordinal))
        Assert.Empty(Directory.GetFileSystemEntries(Sd))
        Assert.False(File.Exists(Path.Combine(Device, "Windows", "Desktop", "Outlister.lnk")))
    End Sub

    <Fact>
    Public Sub FileHelpersAnswerEmptyForAMissingFileAndFalseForAMissingFolder()
        Dim form = Open()
        ' The folder nirgends does not exist, so reads find no file and writes cannot create one.
        Dim missing As String = Path.Combine(Root, "nirgends", "datei.txt")
        Assert.Empty(form.TXT2ListOfString(missing))
        Assert.Null(form.TXT2StringArray(missing))
        Assert.Null(form.TXT2ByteArray(missing))
        Assert.Equal("", form.TXT2String(missing))
        Assert.False(form.ListOfString2TXT(missing, New List(Of String)))
        Assert.False(form.StringArray2TXT(missing, {}))
        Assert.False(form.ByteArray2TXT(missing, {}))
        Assert.False(form.String2TXT(missing, ""))
    End Sub
End Class
