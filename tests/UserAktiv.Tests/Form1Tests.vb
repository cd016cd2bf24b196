' Each test opens the program's own Form1 in a folder holding a copy of the shipped db.db3, with
' stubs/ on PATH and QUSER_SITZUNGEN naming a sessions file that the test writes.
Public Class Form1Tests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new instance for every test, so each test gets its own random temp folder,
    ''' database copy and form.
    ''' </summary>
    Private ReadOnly ordner As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    ''' <summary>
    ''' Climbs five levels from the test output directory to the repository's stubs folder, so it
    ''' depends on the build output layout.
    ''' </summary>
    Private ReadOnly stubs As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", "..", "stubs"))
    ''' <summary>
    ''' PATH is captured before the constructor changes it so that Dispose can restore it, which
    ''' also undoes the Timer test's overwrite.
    ''' </summary>
    Private ReadOnly pfad As String = Environment.GetEnvironmentVariable("PATH")
    ''' <summary>
    ''' Field initializers run before the constructor body, so the form exists before db.db3 is
    ''' copied and the working directory changes. Both are in place only by the time a test calls
    ''' Show.
    ''' </summary>
    Private ReadOnly form As New User_Aktiv.Form1

    Public Sub New()
        Directory.CreateDirectory(ordner)
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "db.db3"), Path.Combine(ordner, "db.db3"))
        Environment.CurrentDirectory = ordner
        ' ':' is the PATH separator on Unix-like systems, so this setup assumes such a system.
        ' Prepending puts the stubs ahead of any real program with the same name.
        Environment.SetEnvironmentVariable("PATH", stubs & ":" & pfad)
        Environment.SetEnvironmentVariable("QUSER_SITZUNGEN", Path.Combine(ordner, "sitzungen.txt"))
        ' The expectations depend on German formatting: comma decimals such as "0,1%" and
        ' dd.MM.yyyy dates in the sessions lines.
        CultureInfo.CurrentCulture = New CultureInfo("de-DE")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Dispose()
        Environment.SetEnvironmentVariable("PATH", pfad)
        ' Leaves the folder before deleting it, because a directory that is still current may fail
        ' to delete.
        Environment.CurrentDirectory = Path.GetTempPath()
        Directory.Delete(ordner, True)
    End Sub

    ''' <summary>
    ''' Runs any statement on the test's database copy. Each result row comes back as one string
    ''' with its columns joined by "|", and statements that return no rows give an empty list.
    ''' </summary>
    Private Function Sql(befehl As String) As List(Of String)
        Dim zeilen As New List(Of String)
        Using verbindung As New SQLiteConnection("Data Source=" & Path.Combine(ordner, "db.db3") & ";")
            verbindung.Open()
            Using leser = New SQLiteCommand(befehl, verbindung).ExecuteReader()
                While leser.Read()
                    zeilen.Add(String.Join("|", Enumerable.Range(0, leser.FieldCount).Select(Function(i) leser(i).ToString())))
                End While
            End Using
        End Using
        Return zeilen
    End Function

    Private Sub Lesung(datum As DateTime, name As String, aktiv As String, leerlauf As Integer)
        Sql($"insert into daten (datum, name, aktiv, leerlauf) values ('{datum:yyyy-MM-dd HH:mm:ss}', '{name}', '{aktiv}', {leerlauf})")
    End Sub

    Private Function Steuerelement(Of T As Control)(name As String) As T
        ' Searches child controls recursively and takes the first match. A missing name throws
        ' IndexOutOfRangeException rather than returning Nothing.
        Return CType(form.Controls.Find(name, True)(0), T)
    End Function

    Private Sub Klicken(name As String)
        Steuerelement(Of Button)(name).PerformClick()
    End Sub

    Private Sub Ausloesen(handler As String, e As EventArgs)
        ' Calls the form's private event handler by reflection, passing the form itself as sender.
        GetType(User_Aktiv.Form1).GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form, {form, e})
    End Sub

    Private Function Punkte() As List(Of DataPoint)
        Return Steuerelement(Of Chart)("Chart1").Series("Series1").Points.ToList()
    End Function

    <Fact>
    Public Sub Start_ListetJedenGespeichertenNamenEinmal()
        Lesung(Now, "anna", "aktiv", 0)
        Lesung(Now, "bernd", "inaktiv", 3)
        Lesung(Now, "anna", "aktiv", 0)
        form.Show()

        Assert.Equal({"anna", "bernd"}, Steuerelement(Of ComboBox)("ComboBox_Name").Items.Cast(Of String)())
        ' The start picker should sit one day before now, with one minute of slack for the time
        ' the form takes to load.
        Assert.InRange(Steuerelement(Of DateTimePicker)("DateTimePicker1").Value, Now.AddDays(-1).AddMinutes(-1), Now.AddDays(-1))
    End Sub

    <Fact>
    Public Sub Erfassungspunkt_SpeichertJedeSitzung()
        File.WriteAllLines(Path.Combine(ordner, "sitzungen.txt"), {
            "anna      console    1  Aktiv          .  16.12.2026 08:00",
            "bernd                2  Getrennt 1+02:30  15.12.2026 07:10",
            "clara     rdp-tcp#3  3  Aktiv       2:05  16.12.2026 09:12"})
        form.Show()
        Klicken("Button1")

        ' Expected idle minutes: "." gives 0, "1+02:30" gives 1440 + 150 = 1590, and "2:05" gives
        ' 125. "Getrennt" maps to inaktiv. Bernd's line has no session-name column, so parsing
        ' must not rely on fixed column positions.
        Assert.Equal({"anna|aktiv|0", "bernd|inaktiv|1590", "clara|aktiv|125"}, Sql("select name, aktiv, leerlauf from daten"))
    End Sub

    <Theory>
    <InlineData("dora  console  1  Aktiv  17  16.12.2026 08:00", "aktiv|17")>
    <InlineData("dora  console  1  Aktiv  2+00:03  16.12.2026 08:00", "aktiv|2883")>
    <InlineData("dora  2  Getrennt  3:10  16.12.2026 08:00", "inaktiv|190")>
    <InlineData("dora  2  Getrennt  42  16.12.2026 08:00", "inaktiv|42")>
    Public Sub Erfassungspunkt_RechnetLeerlaufInMinuten(sitzung As String, erwartet As String)
        File.WriteAllLines(Path.Combine(ordner, "sitzungen.txt"), {sitzung})
        form.Show()
        Klicken("Button1")

        Assert.Equal({erwartet}, Sql("select aktiv, leerlauf from daten"))
    End Sub

    <Fact>
    Public Sub Timer_ErfasstUndUebergehtFehler()
        File.WriteAllLines(Path.Combine(ordner, "sitzungen.txt"), {"anna  console  1  Aktiv  .  16.12.2026 08:00"})
        form.Show()
        Ausloesen("Timer1_Tick", EventArgs.Empty)
        Assert.Equal({"anna|aktiv|0"}, Sql("select name, aktiv, leerlauf from daten"))

        ' A PATH with no usable directory means the sessions program cannot be started. The second
        ' tick must swallow that failure and add no row.
        Environment.SetEnvironmentVariable("PATH", "/nirgends")
        Ausloesen("Timer1_Tick", EventArgs.Empty)
        Assert.Single(Sql("select * from daten"))
    End Sub

    <Fact>
    Public Sub ZeitEinblenden_ZeigtAktivitaetImZeitraum()
        Lesung(Now.AddHours(-2), "anna", "aktiv", 0)
        Lesung(Now.AddHours(-1), "anna", "aktiv", 4)
        Lesung(Now.AddMonths(-1), "anna", "aktiv", 0)
        Lesung(Now.AddHours(-1), "bernd", "aktiv", 0)
        form.Show()
        Steuerelement(Of ComboBox)("ComboBox_Name").Text = "anna"
        Klicken("Button2")

        ' Only anna's two readings from the past hours fall in the default range; the month-old
        ' reading and bernd's are excluded. The reading with 0 idle minutes gives 1, the one with
        ' 4 gives 0.
        Assert.Equal({1.0, 0.0}, Punkte().Select(Function(p) p.YValue))
        Dim text = Steuerelement(Of Label)("Label_zusammenfassung").Text
        Assert.Contains(" 2 Minuten am Computer angemeldet.", text)
        Assert.Contains("Davon sind 1 Minuten als aktiv gekennzeichnet. Das entspricht einem Prozentsatz von 0,1%", text)
    End Sub

    <Fact>
    Public Sub ZeitEinblenden_OhneNamenAendertNichts()
        Lesung(Now.AddHours(-1), "anna", "aktiv", 0)
        form.Show()
        Klicken("Button2")

        ' Without a chosen name, Button2 leaves both labels at their initial texts.
        Assert.Equal(".", Steuerelement(Of Label)("Label_zusammenfassung").Text)
        Assert.Equal("Enddatum", Steuerelement(Of Label)("lbl_Enddatum").Text)
    End Sub

    <Fact>
    Public Sub Zusammenfassung_ZeigtAktivenAnteilJeBenutzerUeberDenMonatswechsel()
        ' VB date literals are always month/day/year, whatever the culture. Of anna's readings,
        ' only the first three fall between 23:00 and 01:00 across the month change; the November
        ' 16 and 2025 readings lie outside.
        Lesung(#11/30/2026 11:30:00 PM#, "anna", "aktiv", 0)
        Lesung(#12/1/2026 12:30:00 AM#, "anna", "aktiv", 0)
        Lesung(#12/1/2026 12:40:00 AM#, "anna", "aktiv", 9)
        Lesung(#11/16/2026 11:45:00 PM#, "anna", "aktiv", 0)
        Lesung(#12/1/2025 12:30:00 AM#, "anna", "aktiv", 0)
        Lesung(#12/1/2026 12:10:00 AM#, "bernd", "inaktiv", 60)
        form.Show()
        Steuerelement(Of DateTimePicker)("DateTimePicker1").Value = #11/30/2026 11:00:00 PM#
        Steuerelement(Of DateTimePicker)("DateTimePicker2").Value = #12/1/2026 1:00:00 AM#
        Klicken("Button4")

        ' The 1,7% fits 2 of the 120 minutes in the range, matching anna's two readings with zero
        ' idle time. Bernd's only reading is inaktiv, giving 0%.
        Assert.Equal({"anna (1,7%)", "bernd (0%)"}, Punkte().Select(Function(p) p.XValue.ToString()))
        Assert.Equal(SeriesChartType.StackedBar, Steuerelement(Of Chart)("Chart1").Series("Series1").ChartType)
    End Sub

    <Theory>
    <InlineData(DialogResult.Yes, 0)>
    <InlineData(DialogResult.No, 2)>
    Public Sub DatenbankLeeren_LoeschtNurNachJa(antwort As DialogResult, bleiben As Integer)
        Lesung(Now, "anna", "aktiv", 0)
        Lesung(Now, "bernd", "aktiv", 0)
        form.Show()
        ' The confirmation box is modal, so PerformClick blocks until it closes. This UI-thread
        ' timer still ticks inside the dialog's message loop and answers it, finding the box by
        ' type name.
        Dim beantworter As New Timer With {.Interval = 100}
        AddHandler beantworter.Tick,
            Sub()
                For Each offen As Form In Application.OpenForms
                    If offen.GetType().Name = "MessageBoxForm" Then
                        ' Stopping first keeps later ticks from touching other forms once the
                        ' dialog has been answered.
                        beantworter.Stop()
                        offen.DialogResult = antwort
                        Exit For
                    End If
                Next
            End Sub
        beantworter.Start()
        Klicken("Button3")

        Assert.Equal(bleiben, Sql("select * from daten").Count)
    End Sub

    <Fact>
    Public Sub Jetzt_SetztEndeAufJetzt()
        form.Show()
        ' A date far in the past makes it visible whether the button really changed the value.
        Steuerelement(Of DateTimePicker)("DateTimePicker2").Value = #1/1/2020#
        Klicken("Jetzt")

        Assert.InRange(Steuerelement(Of DateTimePicker)("DateTimePicker2").Value, Now.AddMinutes(-1), Now)
    End Sub

    <Fact>
    Public Sub Info_OeffnetDieInfoseite()
        form.Show()
        ' Checks only that both handlers run without throwing, since there is no assertion.
        Ausloesen("LinkLabel1_Click", EventArgs.Empty)
        Ausloesen("LinkLabel1_LinkClicked", New LinkLabelLinkClickedEventArgs(Nothing))
    End Sub

End Class
