' Samples logged-on Windows sessions by running quser, converts each session's idle time to
' minutes, and appends one row per session to the daten table in the SQLite file db.db3; other
' handlers chart that history. Sampling happens in messen, which a button and a timer both call,
' and the timer discards any exception. The handlers share no state except that database file:
' each opens and closes its own connection and reads result columns by position as id, datum,
' name, aktiv, leerlauf. Button2 charts one user's active and idle readings over the picker range,
' Button4 charts each user's share of active minutes, and Form1_Load fills the user list that
' Button4 iterates over.
Imports System.Data.SQLite
Imports System.Windows.Forms.DataVisualization.Charting


Public Class Form1
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        ' Takes one sample right away. Errors here are not caught the way Timer1_Tick catches
        ' them, so a failed quser run or database open surfaces to the user.
        messen()


    End Sub

    ''' <summary>
    ''' Runs quser once, parses each output line into tokens, and inserts a row holding the
    ''' timestamp, user, active state and idle minutes. The row is only written when the token that
    ''' holds the idle value is reached, so each session line produces at most one insert.
    ''' </summary>
    Public Sub messen()
        Dim MyProcess As New Process With {
            .StartInfo = New ProcessStartInfo With {
                .FileName = "quser.exe",
                .CreateNoWindow = True,
                .Arguments = "",
                .RedirectStandardOutput = True,
                .UseShellExecute = False
            },
            .EnableRaisingEvents = True
        }
        MyProcess.Start()

        Dim returnstring As String
        returnstring = MyProcess.StandardOutput.ReadToEnd
        ' Output is read to the end before waiting for exit; waiting first could block forever if
        ' the child fills the redirected output pipe.
        MyProcess.WaitForExit()
        MyProcess.Close()

        Dim username As String
        username = ""
        Dim aktivstatus As String
        aktivstatus = ""

        Dim leerlauf As String
        leerlauf = ""

        ' The text is split on CR only, so every line after the first starts with the leftover LF.
        ' The Trim at the Erfassungsstring assignment removes that LF.
        Dim zeilen() As String = returnstring.Split(Microsoft.VisualBasic.vbCr)

        Dim verbindung As New System.Data.SQLite.SQLiteConnection
        verbindung.ConnectionString = "Data Source=db.db3;"
        ' One connection serves every insert in this sample, and the Finally block closes it even
        ' when parsing throws.
        verbindung.Open()


        Try
            ' Index 0 is quser's header line and is skipped.
            For i = 1 To zeilen.Count - 1

                ' The state and user are reset for each line, so a line with no matching tokens
                ' writes nothing.
                aktivstatus = "inaktiv"
                username = ""

                Dim spalte As Integer
                spalte = 0

                Dim Erfassungsstring As String
                ' Removes the '>' that quser puts in front of the current session, so the first
                ' token is the bare user name.
                Erfassungsstring = zeilen(i).Replace(">", "").Trim

                ' Runs of spaces between columns produce empty tokens. The token loop skips these
                ' without advancing spalte, so spalte counts only non-empty tokens.
                Dim Zelle As String() = Erfassungsstring.Split(" ")

                Dim teile() As String
                Dim umrechnung As Integer
                umrechnung = 0


                For s = 0 To Zelle.Length - 1
                    umrechnung = 0
                    If Zelle(s) Is Nothing Or Zelle(s) = " " Then
                    Else
                        If spalte = 0 Then
                            username = Zelle(s)
                            ' Checks the whole line, not only the state column, for the substring
                            ' "akti". Any match marks the session as active.
                            If Erfassungsstring.ToLower.Contains("akti") Then
                                aktivstatus = "aktiv"
                            End If
                        End If

                        If Zelle(s) = "" Then
                        Else
                            umrechnung = 0

                            ' For active lines the idle value is read from the fifth non-empty
                            ' token; for inactive lines it is read from the fourth (see the spalte
                            ' = 3 branch).
                            If (spalte = 4) And (aktivstatus = "aktiv") Then
                                leerlauf = Zelle(s)

                                ' A single dot means no idle time and is stored as 0 minutes.
                                If leerlauf = "." Then
                                    leerlauf = "0"

                                ElseIf leerlauf.Contains("+") Then
                                    ' A "days+hh:mm" value becomes minutes. For example, 1+02:30
                                    ' gives 1*24*60 + 2*60 + 30 = 1590.
                                    teile = Split(leerlauf, "+")
                                    If teile(0) Is Nothing Then
                                    Else
                                        umrechnung = CInt(teile(0)) * 24 * 60
                                    End If
                                    teile = Split(teile(1), ":")
                                    umrechnung = umrechnung + (CInt(teile(0)) * 60) + CInt(teile(1))
                                ElseIf (leerlauf.Contains(":") And Not leerlauf.Contains("+")) Then
                                    ' An "hh:mm" value becomes minutes. For example, 05:12 gives
                                    ' 5*60 + 12 = 312.
                                    teile = Split(leerlauf, ":")
                                    umrechnung = (CInt(teile(0)) * 60) + CInt(teile(1))
                                ElseIf (Not leerlauf.Contains(":") And Not leerlauf.Contains("+")) Then
                                    ' A bare number is already in minutes. For example, 7 stays 7.
                                    umrechnung = CInt(leerlauf)
                                End If


                                ' Lines whose first token was empty are not stored.
                                If username.Length > 0 Then
                                    Try


                                        Dim befehl As SQLiteCommand

                                        befehl = verbindung.CreateCommand()
                                        befehl.CommandText = "INSERT INTO daten (datum, name, aktiv, leerlauf) VALUES (@datum, @name, @aktiv, @leerlauf)"

                                        ' The date is stored as text that sorts by time; the range
                                        ' queries pass the same format, and BETWEEN compares them as
                                        ' text.
                                        befehl.Parameters.AddWithValue("@datum", Now.ToString("yyyy-MM-dd HH:mm:ss"))
                                        befehl.Parameters.AddWithValue("@name", username)
                                        befehl.Parameters.AddWithValue("@aktiv", aktivstatus)
                                        ' The idle value is stored as an integer number of
                                        ' minutes; 0 means the session was active at sampling
                                        ' time.
                                        befehl.Parameters.AddWithValue("@leerlauf", umrechnung)

                                        befehl.ExecuteNonQuery()

                                        befehl.Dispose()

                                    Catch ex As Exception
                                        ' A failed insert is reported and the loop continues with
                                        ' the next line.
                                        MsgBox(ex.Message)

                                    End Try

                                End If
                            ElseIf (spalte = 3) And (aktivstatus = "inaktiv") Then
                                ' Same conversion as the active branch, except there is no case
                                ' for a single dot.
                                leerlauf = Zelle(s)

                                If leerlauf.Contains("+") Then
                                    teile = Split(leerlauf, "+")
                                    If teile(0) Is Nothing Then
                                    Else
                                        umrechnung = CInt(teile(0)) * 24 * 60
                                    End If
                                    teile = Split(teile(1), ":")
                                    umrechnung = umrechnung + (CInt(teile(0)) * 60) + CInt(teile(1))
                                ElseIf (leerlauf.Contains(":") And Not leerlauf.Contains("+")) Then
                                    teile = Split(leerlauf, ":")
                                    umrechnung = (CInt(teile(0)) * 60) + CInt(teile(1))
                                ElseIf (Not leerlauf.Contains(":") And Not leerlauf.Contains("+")) Then
                                    umrechnung = CInt(leerlauf)
                                End If


                                If username.Length > 0 Then
                                    Try


                                        Dim befehl As SQLiteCommand

                                        befehl = verbindung.CreateCommand()
                                        befehl.CommandText = "INSERT INTO daten (datum, name, aktiv, leerlauf) VALUES (@datum, @name, @aktiv, @leerlauf)"

                                        befehl.Parameters.AddWithValue("@datum", Now.ToString("yyyy-MM-dd HH:mm:ss"))
                                        befehl.Parameters.AddWithValue("@name", username)
                                        befehl.Parameters.AddWithValue("@aktiv", aktivstatus)
                                        befehl.Parameters.AddWithValue("@leerlauf", umrechnung)

                                        befehl.ExecuteNonQuery()

                                        befehl.Dispose()

                                    Catch ex As Exception
                                        MsgBox(ex.Message)

                                    End Try

                                End If

                            End If


                            ' Advances only for non-empty tokens, so the column positions tested
                            ' above count real values.
                            spalte = spalte + 1
                        End If
                    End If

                Next
            Next
        Finally
            verbindung.Close()
        End Try
    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        Try
            ' Any exception is discarded so the timer keeps ticking; insert errors inside messen
            ' still show a message box.
            messen()

        Catch ex As Exception

        End Try

    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Try
            ' Clears earlier output by removing the whole series; the Try covers the case where
            ' the series is already gone. A new empty series is added further down.
            Chart1.Series("Series1").Points.AddXY(1, 1)
            Chart1.Series.Remove(Chart1.Series("Series1"))
        Catch ex As Exception

        End Try


        Dim Datum_alt, Datum_neu As DateTime
        Datum_alt = DateTimePicker1.Value
        Datum_neu = DateTimePicker2.Value

        Dim datumdifferenz As TimeSpan
        datumdifferenz = Datum_neu - Datum_alt
        Dim geltungsbereich As Integer
        ' The length of the picker range in whole minutes, for example 1440 for one day. It is the
        ' denominator of the percentage shown in the summary.
        geltungsbereich = CInt(datumdifferenz.TotalMinutes)


        Dim auswahl As String

        auswahl = ComboBox_Name.Text
        ' Nothing is queried or drawn until a user name is selected or typed.
        If auswahl = "" Then

        Else
            Dim verbindung As New System.Data.SQLite.SQLiteConnection
            verbindung.ConnectionString = "Data Source=db.db3;"
            verbindung.Open()

            Dim dt As New DataTable()
            dt.Columns.Add("id", System.Type.GetType("System.Int32"))
            dt.Columns.Add("zeit", System.Type.GetType("System.String"))
            dt.Columns.Add("name", System.Type.GetType("System.String"))
            dt.Columns.Add("aktiv", System.Type.GetType("System.String"))
            dt.Columns.Add("leerlauf", System.Type.GetType("System.Int32"))

            Try


                Dim befehl As SQLiteCommand

                befehl = verbindung.CreateCommand()

                ' BETWEEN includes both ends and compares the stored timestamp text against the
                ' two picker values written in the same format.
                befehl.CommandText = "select * from daten where name = @name and datum between @von and @bis "
                befehl.Parameters.AddWithValue("@name", auswahl)
                befehl.Parameters.AddWithValue("@von", Datum_alt.ToString("yyyy-MM-dd HH:mm:ss"))
                befehl.Parameters.AddWithValue("@bis", Datum_neu.ToString("yyyy-MM-dd HH:mm:ss"))

                befehl.ExecuteNonQuery()

                Dim reader As SQLiteDataReader = befehl.ExecuteReader()


                While reader.Read()
                    Dim row As DataRow = dt.NewRow()
                    ' Reader positions assume the table's column order is id, datum, name, aktiv,
                    ' leerlauf.
                    row.Item("id") = reader(0)
                    row.Item("zeit") = reader(1).ToString()
                    row.Item("name") = reader(2).ToString()
                    row.Item("aktiv") = reader(3).ToString()
                    row.Item("leerlauf") = CInt(reader(4))

                    dt.Rows.Add(row)
                End While
                reader.Close()

                befehl.Dispose()


                verbindung.Close()

            Catch ex As Exception
                MsgBox(ex.Message)
                verbindung.Close()

            End Try
            verbindung.Close()


            Dim leerlaufzeit As Integer = 0

            Chart1.Series.Add("Series1")
            ' Spaces the x-axis labels so that about twelve show. For example, 300 readings give
            ' an interval of 25.
            Chart1.ChartAreas(0).AxisX.Interval = Math.Ceiling(dt.Rows.Count / 12)

            ' If the range has no readings, accessing the first row throws. The empty Catch then
            ' leaves an empty chart and no summary.
            Try
                Dim datum() As String

                datum = dt.Rows(0).Item(1).split(" ")
                lbl_Startdatum.Text = Datum_alt

                datum = dt.Rows(dt.Rows.Count - 1).Item(1).split(" ")
                ' The start label shows the requested start time; the end label shows the last
                ' reading's time followed by its date.
                lbl_Enddatum.Text = datum(1) & " " & datum(0)

                Dim aktiv As Integer
                aktiv = 1
                For s = 0 To dt.Rows.Count - 1
                    ' Any idle minutes count the reading as idle and plot it at 0; a reading with
                    ' 0 idle minutes plots at 1.
                    If dt.Rows(s).Item(4) > 0 Then
                        aktiv = 0
                        leerlaufzeit = leerlaufzeit + 1
                    End If

                    Dim zeit() As String

                    zeit = dt.Rows(s).Item(1).split(" ")
                    ' Only the time-of-day part of the stored text is used as the x label, so
                    ' readings from different days can share a label.
                    Chart1.Series("Series1").Points.AddXY(zeit(1), aktiv)
                    aktiv = 1
                Next
                Chart1.Series("Series1").ChartType = DataVisualization.Charting.SeriesChartType.Area
                Chart1.Series("Series1").IsVisibleInLegend = False

                ' Lets the chart repaint before the summary text is set.
                Application.DoEvents()
                ' Each reading counts as one logged-in minute. The percentage is active readings
                ' over the range in minutes: for example, 600 readings with 120 idle over 1440
                ' minutes give 480 / 1440 * 100 = 33.3%.
                Label_zusammenfassung.Text = "Der Benutzer " & ComboBox_Name.Text & " war im Zeitraum vom " & DateTimePicker1.Value & "Uhr bis " & DateTimePicker2.Value & "Uhr " & dt.Rows.Count & " Minuten am Computer angemeldet." & vbCrLf & "Davon sind " & dt.Rows.Count - leerlaufzeit & " Minuten als aktiv gekennzeichnet. Das entspricht einem Prozentsatz von " & Math.Round(((dt.Rows.Count - leerlaufzeit) / geltungsbereich) * 100, 1) & "%"

            Catch ex As Exception

            End Try

        End If

    End Sub


    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Chart1.Series("Series1").LegendText = ""

        ' The default range starts one day before now.
        DateTimePicker1.Value = Now.AddDays(-1)

        Dim verbindung As New System.Data.SQLite.SQLiteConnection
        verbindung.ConnectionString = "Data Source=db.db3;"
        verbindung.Open()


        Dim dt As New DataTable()
        dt.Columns.Add("id", System.Type.GetType("System.Int32"))
        dt.Columns.Add("zeit", System.Type.GetType("System.String"))
        dt.Columns.Add("name", System.Type.GetType("System.String"))
        dt.Columns.Add("aktiv", System.Type.GetType("System.String"))
        dt.Columns.Add("leerlauf", System.Type.GetType("System.Int32"))

        Try

            Dim befehl As SQLiteCommand
            befehl = verbindung.CreateCommand()
            ' Reads every stored reading only to collect the distinct user names for the combo
            ' box.
            befehl.CommandText = "select * from daten"
            befehl.ExecuteNonQuery()
            Dim reader As SQLiteDataReader = befehl.ExecuteReader()


            While reader.Read()
                Dim row As DataRow = dt.NewRow()
                row.Item("id") = reader(0)
                row.Item("zeit") = reader(1).ToString()
                row.Item("name") = reader(2).ToString()
                row.Item("aktiv") = reader(3).ToString()
                row.Item("leerlauf") = CInt(reader(4))

                dt.Rows.Add(row)
            End While
            reader.Close()

            befehl.Dispose()


            verbindung.Close()

        Catch ex As Exception
            MsgBox(ex.Message)
            verbindung.Close()

        End Try
        verbindung.Close()

        For s = 0 To dt.Rows.Count - 1
            ' The combo box gets each name once, in order of first appearance. Because it is
            ' filled only here, names recorded after startup are missing from Button4's chart
            ' until the form reloads.
            If Not ComboBox_Name.Items.Contains(dt.Rows(s).Item(2).ToString) Then
                ComboBox_Name.Items.Add(dt.Rows(s).Item(2))
            End If

        Next

        ' Marks four characters of the label, starting at index 6, as the clickable link.
        LinkLabel1.Links.Add(6, 4, "www.infoseite.example")

    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Dim button As DialogResult
        button = MessageBox.Show("Alle Daten werden gelöscht?", "Datenbank zurücksetzen", MessageBoxButtons.YesNo)
        ' The dialog offers only Yes and No, so every path past this Select continues with Yes.
        Select Case button
            Case DialogResult.No
                Exit Sub
            Case DialogResult.Yes

        End Select


        Dim verbindung As New System.Data.SQLite.SQLiteConnection
        verbindung.ConnectionString = "Data Source=db.db3;"
        verbindung.Open()


        Try

            Dim befehl As SQLiteCommand

            befehl = verbindung.CreateCommand()
            ' Removes every stored reading for all users.
            befehl.CommandText = "delete from daten"
            befehl.ExecuteNonQuery()

        Catch ex As Exception
            MsgBox(ex.Message)
            verbindung.Close()
        End Try
        verbindung.Close()

    End Sub

    Private Sub RadioButton1_CheckedChanged(sender As Object, e As EventArgs)

    End Sub

    Private Sub Chart1_Click(sender As Object, e As EventArgs) Handles Chart1.Click

    End Sub

    Private Sub Jetzt_Click(sender As Object, e As EventArgs) Handles Jetzt.Click
        ' Moves the range end to the current time, so the next chart includes the latest samples.
        DateTimePicker2.Value = Now
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Label_zusammenfassung.Text = ""
        Try
            Chart1.Series("Series1").Points.AddXY(1, 1)
            Chart1.Series.Remove(Chart1.Series("Series1"))
        Catch ex As Exception

        End Try


        Dim Datum_alt, Datum_neu As DateTime
        Datum_alt = DateTimePicker1.Value
        Datum_neu = DateTimePicker2.Value

        Dim datumdifferenz As TimeSpan
        datumdifferenz = Datum_neu - Datum_alt
        Dim geltungsbereich As Integer
        ' The minutes in the picker range, shared by every user's percentage below.
        geltungsbereich = CInt(datumdifferenz.TotalMinutes)


        Dim verbindung As New System.Data.SQLite.SQLiteConnection
        verbindung.ConnectionString = "Data Source=db.db3;"
        verbindung.Open()


        Dim dt As New DataTable()
        dt.Columns.Add("id", System.Type.GetType("System.Int32"))
        dt.Columns.Add("zeit", System.Type.GetType("System.String"))
        dt.Columns.Add("name", System.Type.GetType("System.String"))
        dt.Columns.Add("aktiv", System.Type.GetType("System.String"))
        dt.Columns.Add("leerlauf", System.Type.GetType("System.Int32"))

        Try


            Dim befehl As SQLiteCommand

            befehl = verbindung.CreateCommand()

            ' Unlike Button2, this query has no name filter; all users' readings in the range are
            ' fetched together and split by name below.
            befehl.CommandText = "select * from daten where datum between @von and @bis "
            befehl.Parameters.AddWithValue("@von", Datum_alt.ToString("yyyy-MM-dd HH:mm:ss"))
            befehl.Parameters.AddWithValue("@bis", Datum_neu.ToString("yyyy-MM-dd HH:mm:ss"))

            befehl.ExecuteNonQuery()

            Dim reader As SQLiteDataReader = befehl.ExecuteReader()


            While reader.Read()
                Dim row As DataRow = dt.NewRow()
                row.Item("id") = reader(0)
                row.Item("zeit") = reader(1).ToString()
                row.Item("name") = reader(2).ToString()
                row.Item("aktiv") = reader(3).ToString()
                row.Item("leerlauf") = CInt(reader(4))

                dt.Rows.Add(row)
            End While
            reader.Close()

            befehl.Dispose()


            verbindung.Close()

        Catch ex As Exception
            MsgBox(ex.Message)
            verbindung.Close()

        End Try
        verbindung.Close()


        Try
            ' The labels show the raw stored timestamps of the first and last readings in the
            ' range. With no readings this throws and the empty Catch skips the chart.
            lbl_Startdatum.Text = dt.Rows(0).Item(1)

            lbl_Enddatum.Text = dt.Rows(dt.Rows.Count - 1).Item(1)


            Chart1.Series.Add("Series1")

            Chart1.Series("Series1").ChartType = DataVisualization.Charting.SeriesChartType.StackedBar

            Chart1.ChartAreas(0).AxisX.Interval = 1

            ' Draws one bar per name in the combo box, so users that are not listed are not shown.
            For i = 0 To ComboBox_Name.Items.Count - 1
                Dim benutzername As String
                benutzername = ComboBox_Name.Items(i).ToString

                Dim aktiv As Integer
                aktiv = 0
                Dim anzahl As Integer
                anzahl = 0

                For s = 0 To dt.Rows.Count - 1
                    If dt.Rows(s).Item(2).ToString = benutzername Then
                        anzahl = anzahl + 1
                        ' Counts readings with idle 0, that is active minutes.
                        If dt.Rows(s).Item(4) = 0 Then
                            aktiv = aktiv + 1
                        End If
                    End If
                Next
                Dim ermittelteaktivität As Double
                ermittelteaktivität = 0
                If anzahl > 0 Then
                    ' The expression reduces to aktiv / geltungsbereich * 100, e.g. 300 active
                    ' readings over 1440 minutes give 20.8%. Users without readings stay at 0.
                    ermittelteaktivität = Math.Round(((geltungsbereich - (geltungsbereich - aktiv)) / geltungsbereich) * 100, 1)
                End If

                ' The bar label repeats the value. For example, a user with 300 active readings
                ' over one day is labelled with 20.8%.
                Chart1.Series("Series1").Points.AddXY(benutzername & " (" & ermittelteaktivität & "%)", ermittelteaktivität)

            Next
            Chart1.Series("Series1").LegendText = "% Aktiv im ausgewähltem Zeitraum."
        Catch ex As Exception

        End Try
    End Sub

    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        ' Hands the same target that Form1_Load attached to the link to the shell, which opens it
        ' in the default handler.
        System.Diagnostics.Process.Start("www.infoseite.example")
    End Sub

    Private Sub LinkLabel1_Click(sender As Object, e As EventArgs) Handles LinkLabel1.Click
        ' Opens the same target as the link handler when the label itself is clicked.
        System.Diagnostics.Process.Start("www.infoseite.example")

    End Sub
End Class
