' Drives the tax-free export and the confirmation import between the Optima database and the
' border service, from a window that can sit in the tray. The constructor registers the
' configuration parameters, connects, and makes sure the CDN.JK_Granica_TaxFree table exists. Load
' restores the interval and the two automatic switches from the registry store, then fills the
' export grid. Timer1 fires a run every NumericUpDown1 seconds, exporting when CheckBox1 is set
' and importing when CheckBox2 is set, while Timer2 counts down __czas for the status bar. Each
' action has a production and a test variant, chosen each time by reading the "Tryb testowy
' <Tak/Nie>" parameter, and the shared field blad carries each send's outcome back to the loop
' that reports it.
Imports System.Xml.Serialization
Imports CDNHlmn


''' <summary>
''' Holds the countdown, the load guard and the outcome text shared by every export, import and
''' timer handler below.
''' </summary>
Public Class Form_Granica

    ''' <summary>
    ''' Seconds left until the next automatic run, as shown in the status text. Timer2 lowers it by
    ''' one per tick, and the paths that re-arm the timers reset it to NumericUpDown1.Value when an
    ''' automatic switch is on.
    ''' </summary>
    Public __czas As Long
    ''' <summary>
    ''' Overwritten in Load with the licence module's demo flag; the export methods read that module
    ''' property directly rather than this field.
    ''' </summary>
    Public demo As Boolean = True
    ''' <summary>
    ''' True only while Load restores saved values, so the ValueChanged and CheckedChanged handlers
    ''' exit at once instead of writing back to the registry store and switching timers.
    ''' </summary>
    Public _load As Boolean = True
    ''' <summary>
    ''' Outcome of the latest send. The loops reset it to this success text before sending and
    ''' compare it afterwards by exact string equality, so this text and those comparisons must stay
    ''' character-for-character identical.
    ''' </summary>
    Public blad As String = "Eksport przebiegł pomyślnie."
    Public Przejscie As String = "000000"
    ''' <summary>
    ''' Order matters here: parameters are registered and the Optima flags are set before
    ''' Ustal_Connection, and the table is created only after the connection outcome has been
    ''' checked.
    ''' </summary>
    Public Sub New()
        ' To wywołanie jest wymagane przez projektanta
          InitializeComponent()
        ' Tutaj lub po wywołaniu InitializeComponent() można coś dodać.
         JK_Bibliotekax_4.JK_Module1.DGV_Par_Dodatkowe = New ArrayList
         ' Each entry is a {label, default value} pair. Several labels are the same strings this
         ' form later passes to Rejestr_Odczytaj (test mode, start date, log folder, buffer
         ' sending), so keep them identical when renaming.
         JK_Bibliotekax_4.JK_Module1.DGV_Par_Dodatkowe.Add(New String() {"Tryb testowy <Tak/Nie>", "Tak"})
        JK_Bibliotekax_4.JK_Module1.DGV_Par_Dodatkowe.Add(New String() {"Użytkownik", "xxx"})
        JK_Bibliotekax_4.JK_Module1.DGV_Par_Dodatkowe.Add(New String() {"Hasło", "xxx"})
        ' The value is pasted into the SQL filters as a string literal compared with TrN_DataDok,
        ' so it must stay in rrrr-mm-dd form, for example 2014-01-01.
        JK_Bibliotekax_4.JK_Module1.DGV_Par_Dodatkowe.Add(New String() {"Eksportuj TaxFree od dnia <rrrr-mm-dd>", "2014-01-01"})
        JK_Bibliotekax_4.JK_Module1.DGV_Par_Dodatkowe.Add(New String() {"Folder plików log wymiany danych", "c:\"})
        JK_Bibliotekax_4.JK_Module1.DGV_Par_Dodatkowe.Add(New String() {"Domyslna kategoria dla Granicy", "AGD"})
        JK_Bibliotekax_4.JK_Module1.DGV_Par_Dodatkowe.Add(New String() {"Dodatkowa kategoria dla Granicy", "Inne"})
        ' Entries are separated by ';', and each one is a code and a name separated by '#'. Codes
        ' such as 311070 are the keys that Granice resolves to names.
        JK_Bibliotekax_4.JK_Module1.DGV_Par_Dodatkowe.Add(New String() {"Preferowane przejścia graniczne (oddzielone ; oraz kod oddzielony od nazwy #)", "311070#OC w Bobrownikach;311030#OC Drogowy w Kuźnicy"})
        ' Tak makes the export queries admit buffered documents by using TrN_Bufor <> -1 instead
        ' of TrN_Bufor = 0.
        JK_Bibliotekax_4.JK_Module1.DGV_Par_Dodatkowe.Add(New String() {"Czy wysylac TF w buforze <Tak/Nie>", "Nie"})
        JK_Bibliotekax_4.JK_Module1.DGV_Par_Dodatkowe.Add(New String() {"Czy zatwierdzac TF w buforze podczas pobierania potwierdzenia <Tak/Nie>", "Nie"})
        JK_Bibliotekax_4.JK_Module1.DGV_Par_Dodatkowe.Add(New String() {"Wymagane moduły Optimy <KB;KB+;HA;HA+;KP;KH;KH+>", "KB;HA"})

        ' Both flags are set before Ustal_Connection runs, so they are in place for that call.
        JK_Bibliotekax_4.Module_JK_Tabele._Wspolpraca_Z_Optima = True
        JK_Bibliotekax_4.Module_JK_Tabele._Sprawdzac_Wersje = True
        JK_Bibliotekax_4.Module_JK_Tabele.Ustal_Connection(Me, "KB;KP", True)

        ' Tag is read as the connection outcome. When it equals False, End terminates the whole
        ' process immediately, so neither table creation nor the window follows.
        If Me.Tag = False Then End
        ' Runs the guarded CREATE TABLE so the LEFT JOINs in every export query have a table to
        ' join against.
        Tabela_CDN_JK_Granica_TaxFree()

    End Sub

    ''' <summary>
    ''' Restores the persisted timer settings, picks the import month according to the mode, and
    ''' fills the export grid. The automatic switches are restored while _load is still True, so
    ''' their handlers stay silent.
    ''' </summary>
    Private Sub Form_Granica_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        SS_Dolny.Visible = True
        SS_Gorny.Visible = True

        demo = JK_Bibliotekax_4.Module_JK_Licencja._Czy_Wersja_Demo

        JK_Bibliotekax_4.JK_Rejestry.Rejestr_Zapisz("Parametry2", JK_Bibliotekax_4.Module_JK_Funkcje.JK_Kr(JK_Bibliotekax_4.Module_JK_Funkcje.JK_Kr(Now.ToString & 12345, True, ""), True, ""), False)
        ' The window title is also the balloon title for every tray message. Its suffix shows
        ' whether the test-mode parameter reads Tak in any letter case.
        Me.Text = "Granica TaxFree dla Optimy [" & JK_Bibliotekax_4.Module_JK_Licencja._Licencja_Wersja & " ver." & My.Application.Info.Version.ToString & "]" & IIf(JK_Bibliotekax_4.JK_Rejestry.Rejestr_Odczytaj("Tryb testowy <Tak/Nie>", False).ToString.ToUpper = "TAK", "  tryb testowy", "  tryb produkcyjny")


        ' On first start, seeds a one-hour interval (3600 s) so the read below always finds a
        ' value.
        If JK_Bibliotekax_4.JK_Rejestry.Rejestr_Czy_jest("Interwal", False) = False Then JK_Bibliotekax_4.JK_Rejestry.Rejestr_Zapisz("Interwal", 3600, False)
        NumericUpDown1.Value = JK_Bibliotekax_4.JK_Rejestry.Rejestr_Odczytaj("Interwal", False)


        ' NumericUpDown1 holds seconds and the timer takes milliseconds, so 3600 becomes 3 600 000
        ' ms.
        Timer1.Interval = NumericUpDown1.Value * 1000
        __czas = NumericUpDown1.Value
        Timer1.Enabled = True
        ' The flag is stored as 1 or 0; any other stored value leaves the box unchecked.
        If JK_Bibliotekax_4.JK_Rejestry.Rejestr_Czy_jest("Automat", False) = True Then CheckBox1.Checked() = IIf(JK_Bibliotekax_4.JK_Rejestry.Rejestr_Odczytaj("Automat", False) = 1, True, False)

        If JK_Bibliotekax_4.JK_Rejestry.Rejestr_Czy_jest("Automat1", False) = True Then CheckBox2.Checked() = IIf(JK_Bibliotekax_4.JK_Rejestry.Rejestr_Odczytaj("Automat1", False) = 1, True, False)
        ' Cleared only after both boxes are restored, because assigning Checked above raises
        ' CheckedChanged, which would otherwise rewrite the stored flags and reset the timers.
        _load = False
        ' Timer1 was switched on unconditionally above; after this line both timers run only if at
        ' least one automatic mode is on.
        Timer1.Enabled = CheckBox1.Checked Or CheckBox2.Checked
        Timer2.Enabled = CheckBox1.Checked Or CheckBox2.Checked
        __czas = NumericUpDown1.Value
        TSL_Status.Visible = True
        ' At this point the status shows the full interval; each Timer2 tick then lowers the
        ' number shown.
        TSL_Status.Text = "Status " & IIf(CheckBox1.Checked Or CheckBox2.Checked, " - Kojejny eksport/import za " & __czas & " sekund.", " - oczekiwanie na eksport wstrzymane")


      

        ' Any parameter value other than Tak counts as production, and the import period is then
        ' the current month and year.
        If JK_Bibliotekax_4.JK_Rejestry.Rejestr_Odczytaj("Tryb testowy <Tak/Nie>", False).ToString.ToUpper <> "TAK" Then

            NumericUpDown_MM.Value = Now.Month
            NumericUpDown_YYYY.Value = Now.Year

        Else


            ' In test mode, the form turns its background red and shows a blocking warning dialog
            ' before continuing.
            Me.BackgroundImage = My.Resources.Resources.Czerwony
            Me.Refresh()
            Application.DoEvents()

            JK_Bibliotekax_4.Module_Komunikat.JK_Komunikat(JK_Bibliotekax_4.JK_Funkcje_Graficzne._Tlo._Tlo_Uniwersalne_Czerwone, _
                                         JK_Bibliotekax_4.JK_Funkcje_Graficzne._Ikona._Exclamation, _
                                         "Granica TaxFree dla Optimy [" & JK_Bibliotekax_4.Module_JK_Licencja._Licencja_Wersja & " ver." & My.Application.Info.Version.ToString & "]", _
                                         "||Aplikacja jest ustawiona do wysyłki paragonów na stronę TESTOWĄ granicy," & _
                                         "|tak wysłane dokumenty NIE są widoczne na przejściach granicznych." & _
                                         "|To ustawienie zostało przygotowane do celów testowych." & _
                                         "||Aby przełączyć aplikację z trybu testowego na tryb produkcyjny" & _
                                         "|należy w konfiguracji zmienić parametr:" & _
                                         "|Tryb testowy <Tak/Nie> na Nie.||", _
                                         "", JK_Bibliotekax_4.JK_Funkcje_Graficzne._Button_Ikona.Brak, "", JK_Bibliotekax_4.JK_Funkcje_Graficzne._Button_Ikona.OK, _
                                         False, -1, DialogResult.OK, -1, "", JK_Bibliotekax_4.JK_Funkcje_Graficzne._Button_Ikona.Brak)


            ' Test mode fixes the import period at month 3 of 2012 instead of the current date.
            NumericUpDown_MM.Value = 3
            NumericUpDown_YYYY.Value = 2012
        End If
        ' Fills the export grid through the same query that the refresh button uses.
        Button_Odswiez.PerformClick()
    End Sub

    ''' <summary>
    ''' Ignored during Load. Afterwards it converts seconds to milliseconds for Timer1, restarts the
    ''' countdown, and saves the value as Interval.
    ''' </summary>
    Private Sub NumericUpDown1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumericUpDown1.ValueChanged
        If _load = True Then Exit Sub
        Timer1.Interval = NumericUpDown1.Value * 1000
        __czas = NumericUpDown1.Value
        JK_Bibliotekax_4.JK_Rejestry.Rejestr_Zapisz("Interwal", NumericUpDown1.Value, False)
    End Sub

    ''' <summary>
    ''' CheckBox1 controls automatic export. Either box keeps both timers running, and this box's
    ''' state is saved as 1 or 0 under Automat.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        If _load = True Then Exit Sub
        Timer1.Enabled = CheckBox1.Checked Or CheckBox2.Checked
        Timer2.Enabled = CheckBox1.Checked Or CheckBox2.Checked
        JK_Bibliotekax_4.JK_Rejestry.Rejestr_Zapisz("Automat", IIf(CheckBox1.Checked, 1, 0), False)

        __czas = NumericUpDown1.Value
        TSL_Status.Visible = True
        TSL_Status.Text = "Status " & IIf(CheckBox1.Checked Or CheckBox2.Checked, " - Kojejny eksport/import za " & __czas & " sekund.", " - oczekiwanie na eksport wstrzymane")

    End Sub

    ''' <summary>
    ''' Only refreshes the countdown text and decrements __czas; Timer1 alone decides when a run
    ''' happens. The text shows the value before the decrement, so with 3600 the first tick displays
    ''' 3600 and leaves 3599.
    ''' </summary>
    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        TSL_Status.Visible = True
        TSL_Status.Text = "Status " & IIf(CheckBox1.Checked Or CheckBox2.Checked, " - Kojejny eksport/import za " & __czas & " sekund.", " - oczekiwanie na eksport wstrzymane")
        __czas -= 1
    End Sub

    ''' <summary>
    ''' Runs one automatic cycle. Both timers are stopped first so no further tick arrives while the
    ''' export pumps messages through DoEvents. They are restarted afterwards only if an automatic
    ''' mode is still on.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        Me.Refresh()
        Timer1.Enabled = False
        Timer2.Enabled = False
        ' Export runs before import within the same tick. The mode is read again on every tick, so
        ' changing the parameter takes effect at the next run.
        If JK_Bibliotekax_4.JK_Rejestry.Rejestr_Odczytaj("Tryb testowy <Tak/Nie>", False).ToString.ToUpper <> "TAK" Then
            If CheckBox1.Checked = True Then Eksportuj_Dane() : Timer1.Enabled = False ' the export restarts Timer1 at its end

            ' Passing False lets the import go on to generate documents instead of only refilling
            ' the grid.
            If CheckBox2.Checked = True Then Importuj_Dane(False)
        Else
            If CheckBox1.Checked = True Then Eksportuj_Dane_Test() : Timer1.Enabled = False ' the export restarts Timer1 at its end

            If CheckBox2.Checked = True Then Importuj_Dane_Test(False)

        End If

        Timer1.Enabled = CheckBox1.Checked Or CheckBox2.Checked
        Timer2.Enabled = CheckBox1.Checked Or CheckBox2.Checked

        ' Restarts the countdown from the full interval once the run has finished.
        If CheckBox1.Checked Or CheckBox2.Checked Then __czas = NumericUpDown1.Value
        TSL_Status.Visible = True
        TSL_Status.Text = "Status " & IIf(CheckBox1.Checked Or CheckBox2.Checked, " - Kojejny eksport/import za " & __czas & " sekund.", " - oczekiwanie na eksport wstrzymane")
    End Sub
    ''' <summary>
    ''' Sends only the rows ticked in the export grid: column 1 is the tick box that
    ''' DGV_Dok_Eksport_CellClick flips, and column 0 is the document ID, which is looked up again
    ''' before each send. The loop stops at the first document whose send changes blad or throws an
    ''' IOException, and the rows after it stay unsent.
    ''' </summary>
    Private Sub Eksportuj_Dane_Zaznaczone()

        ' With a demo licence, the licence module's message is shown and the method returns before
        ' any log file is created or anything is sent.
        If JK_Bibliotekax_4.Module_JK_Licencja._Czy_Wersja_Demo = True Then JK_Bibliotekax_4.Module_JK_Licencja.JK_Czy_Demo() : Exit Sub



        Dim _log_Nazwa As String
        ' A new log file is created per run, named from the run's date and time, e.g.
        ' LOG_Export_yyyyMMdd_HHmmss.txt. Two runs within the same second share one name, and the
        ' StreamWriter overwrites the earlier file.
        _log_Nazwa = "Export_" & Format(Now, "yyyyMMdd_HHmmss") & ".txt"
        Dim _log_Sciezka As String
        _log_Sciezka = JK_Bibliotekax_4.JK_Rejestry.Rejestr_Odczytaj("Folder plików log wymiany danych", False)
        If InStrRev(_log_Sciezka, "\") <> 1 Then _log_Sciezka &= "\"
        ' StreamWriter(path) creates or overwrites the file. A log folder that does not exist
        ' makes this line throw before anything is sent.
        Dim _log As System.IO.TextWriter = New System.IO.StreamWriter(_log_Sciezka & "LOG_" & _log_Nazwa)

        Me.Refresh()

        NotifyIcon1.ShowBalloonTip(1500, Me.Text, "Rozpoczynam eksport danych...", ToolTipIcon.Info)
        _log.WriteLine(Format(Now, "yyyy-MM-dd HH:mm:ss") & " ; " & "Rozpoczynam eksport danych...")
        TSL_Status.Text = "Eksportuję ..."
        TSL_Status.Visible = True

        ' Stops the automatic timer so the DoEvents calls inside the loop cannot start an
        ' automatic run midway.
        Timer1.Enabled = False

        Dim _Liczba_Dok As Integer = 0
        For Each DGV_R As DataGridViewRow In Me.DGV_Dok_Eksport.Rows
            If DGV_R.Cells(1).Value Then
                Application.DoEvents()
                Dim _SelF As String = " TrN_TrnID, TrN_NumerPelny "
                ' The WHERE clause holds only the ID, so a ticked document is sent even if it has
                ' since been marked as exported or falls before the configured start date.
                Dim _SelJ As String = "CDN.TraNag LEFT OUTER JOIN CDN.JK_Granica_TaxFree ON CDN.TraNag.TrN_TrNID = CDN.JK_Granica_TaxFree.JK_Granica_TaxFree_TrnID"
                ' Cell 0 holds TrN_TrnID from the grid's data source and is pasted into the filter
                ' as a bare number.
                Dim _SelWHERE As String = " (TrN_TrnID=" & DGV_R.Cells(0).Value & ")"

                Dim _Tabela_Select As DataTable = JK_Bibliotekax_4.Module_JK_Tabele.Tabela_Select(_SelF, _SelJ, _SelWHERE, "TrN_DataDok", False, 0)
                Me.Refresh()

                ' A document deleted since the grid was loaded returns no row; it is skipped and
                ' not counted.
                If _Tabela_Select.Rows.Count > 0 Then
                    Try

                        blad = "Eksport przebiegł pomyślnie."

                        TSL_Status.Text = "Eksportuję dokument " & _Tabela_Select.Rows(0).Item("TrN_NumerPelny")
                        NotifyIcon1.ShowBalloonTip(1500, Me.Text, "Rozpoczynam eksport danych..." & vbCrLf & vbCrLf & "Eksportuję dokument " & _Tabela_Select.Rows(0).Item("TrN_NumerPelny"), ToolTipIcon.Info)
                        _log.WriteLine(Format(Now, "yyyy-MM-dd HH:mm:ss") & " ; " & "Eksportuję dokument " & _Tabela_Select.Rows(0).Item("TrN_NumerPelny"))

                        ' Counted before the send, so a document whose send fails still makes the
                        ' final message report blad rather than "no data".
                        _Liczba_Dok += 1
                        Wyslij_Prod(_Tabela_Select.Rows(0).Item("TrN_TrnID"), False)
                        If blad <> "Eksport przebiegł pomyślnie." Then Exit For
                    Catch ex As System.IO.IOException

                        ' Only IOException is caught here. Any other exception propagates out of
                        ' the method and skips the log closing and timer re-arming below.
                        blad = "Eksport z błędami!" & vbCrLf & ex.Message
                        Exit For

                    End Try
                End If
            End If
        Next

        ' Zero means no ticked row matched a document in the database.
        If _Liczba_Dok = 0 Then
            NotifyIcon1.ShowBalloonTip(1500, Me.Text, "Brak danych do eksportu.", ToolTipIcon.Info)
            _log.WriteLine(Format(Now, "yyyy-MM-dd HH:mm:ss") & " ; " & "Brak danych do eksportu.")
        Else
            ' The closing balloon asks for 150 000 ms, far longer than the 1500 ms progress
            ' balloons, so the outcome stays visible.
            NotifyIcon1.ShowBalloonTip(150000, Me.Text, "Zakończono eksport danych." & vbCrLf & vbCrLf & blad, ToolTipIcon.Info)
            _log.WriteLine(Format(Now, "yyyy-MM-dd HH:mm:ss") & " ; " & "Zakończono eksport danych." & blad)
        End If

        ' Flush and Close release the log file before the timer is re-armed.
        _log.Flush()
        _log.Close()
        _log = Nothing


        ' Only Timer1 is re-armed here; Button_Eksportuj_Click, which calls this method,
        ' re-enables both timers afterwards.
        Timer1.Enabled = CheckBox1.Checked Or CheckBox2.Checked
        If CheckBox1.Checked Or CheckBox2.Checked Then __czas = NumericUpDown1.Value
        TSL_Status.Visible = True
        TSL_Status.Text = "Status " & IIf(CheckBox1.Checked Or CheckBox2.Checked, " - Kojejny eksport/import za " & __czas & " sekund.", " - oczekiwanie na eksport wstrzymane")
    End Sub

    ''' <summary>
    ''' Automatic export of every pending tax-free document. Unlike the ticked-row variant, a
    ''' changed blad does not stop the loop; only an IOException ends it. blad is reset only once
    ''' before the loop, so each per-document message shows whatever the latest send left in it.
    ''' </summary>
    Private Sub Eksportuj_Dane()

        If JK_Bibliotekax_4.Module_JK_Licencja._Czy_Wersja_Demo = True Then JK_Bibliotekax_4.Module_JK_Licencja.JK_Czy_Demo() : Exit Sub


        Dim _log_Nazwa As String
        _log_Nazwa = "Export_" & Format(Now, "yyyyMMdd_HHmmss") & ".txt"
        Dim _log_Sciezka As String
        _log_Sciezka = JK_Bibliotekax_4.JK_Rejestry.Rejestr_Odczytaj("Folder plików log wymiany danych", False)
        If InStrRev(_log_Sciezka, "\") <> 1 Then _log_Sciezka &= "\"
        Dim _log As System.IO.TextWriter = New System.IO.StreamWriter(_log_Sciezka & "LOG_" & _log_Nazwa)

        Me.Refresh()

        NotifyIcon1.ShowBalloonTip(1500, Me.Text, "Rozpoczynam eksport danych...", ToolTipIcon.Info)
        _log.WriteLine(Format(Now, "yyyy-MM-dd HH:mm:ss") & " ; " & "Rozpoczynam eksport danych...")
        TSL_Status.Text = "Eksportuję ..."
        TSL_Status.Visible = True

        Timer1.Enabled = False

        Application.DoEvents()

        Dim _SelF As String = " TrN_TrnID, TrN_NumerPelny "
        Dim _SelJ As String = "CDN.TraNag LEFT OUTER JOIN CDN.JK_Granica_TaxFree ON CDN.TraNag.TrN_TrNID = CDN.JK_Granica_TaxFree.JK_Granica_TaxFree_TrnID"
        ' The filter keeps documents dated on or after the configured start date (its quotes are
        ' doubled), of TrN_Rodzaj 345000, and not yet marked as exported. A missing
        ' JK_Granica_TaxFree row (NULL after the LEFT JOIN) counts as not exported. "Tak" in the
        ' buffer parameter admits every TrN_Bufor value except -1; any other value admits only 0.
        ' The same WHERE text is repeated below and in Button_Odswiez_Click and Eksportuj_Dane_Test,
        ' so the grid shows exactly what an automatic run sends only while all six copies stay identical.
        Dim _SelWHERE As String = "                                                                  (CDN.TraNag.TrN_DataDok >= '" & Replace(CStr(JK_Bibliotekax_4.JK_Rejestry.Rejestr_Odczytaj("Eksportuj TaxFree od dnia <rrrr-mm-dd>", False)), "'", "''") & "') AND  (TrN_Rodzaj = 345000) " & IIf(JK_Bibliotekax_4.JK_Rejestry.Rejestr_Odczytaj("Czy wysylac TF w buforze <Tak/Nie>", False).ToString.ToUpper.Trim = "TAK", " and (TrN_Bufor <> -1) ", " and (TrN_Bufor = 0) ") & " AND (CDN.JK_Granica_TaxFree.JK_Granica_TaxFree_Eksport IS NULL OR CDN.JK_Granica_TaxFree.JK_Granica_TaxFree_Eksport = 0)"



        If TextBox_Szukaj_Eksport.Text.Trim <> "" Then
            ' A non-empty search box replaces the whole filter with the same conditions plus a
            ' substring match on the full number. Quotes are doubled, so the text O'K becomes
            ' N'%O''K%'.
            _SelWHERE = " (TrN_NumerPelny LIKE N'%" & TextBox_Szukaj_Eksport.Text.Trim.Replace("'", "''") & "%') and (CDN.TraNag.TrN_DataDok >= '" & Replace(CStr(JK_Bibliotekax_4.JK_Rejestry.Rejestr_Odczytaj("Eksportuj TaxFree od dnia <rrrr-mm-dd>", False)), "'", "''") & "') AND  (TrN_Rodzaj = 345000) " & IIf(JK_Bibliotekax_4.JK_Rejestry.Rejestr_Odczytaj("Czy wysylac TF w buforze <Tak/Nie>", False).ToString.ToUpper.Trim = "TAK", " and (TrN_Bufor <> -1) ", " and (TrN_Bufor = 0) ") & " AND (CDN.JK_Granica_TaxFree.JK_Granica_TaxFree_Eksport IS NULL OR CDN.JK_Granica_TaxFree.JK_Granica_TaxFree_Eksport = 0) "
        End If

        Dim _Tabela_Select As DataTable = JK_Bibliotekax_4.Module_JK_Tabele.Tabela_Select(_SelF, _SelJ, _SelWHERE, "TrN_DataDok", False, 0)
        Me.Refresh()

        ' With no pending documents, only a "no data" balloon and log line are produced.
        If _Tabela_Select.Rows.Count > 0 Then
            blad = "Eksport przebiegł pomyślnie."
            Try


                ' The rows are sent one at a time, in the order the query returned them.
                For Each _Wiersz As DataRow In _Tabela_Select.Rows
                    TSL_Status.Text = "Eksportuję dokument " & _Wiersz("TrN_NumerPelny")
                    NotifyIcon1.ShowBalloonTip(1500, Me.Text, "Rozpoczynam eksport danych..." & vbCrLf & vbCrLf & "Eksportuję dokument " & _Wiersz("TrN_NumerPelny"), ToolTipIcon.Info)
                    _log.WriteLine(Format(Now, "yyyy-MM-dd HH:mm:ss") & " ; " & "Eksportuję dokument " & _Wiersz("TrN_NumerPelny"))
                    Wyslij_Prod(_Wiersz("TrN_TrnID"), True)


                    NotifyIcon1.ShowBalloonTip(1500, Me.Text, "Zakończono eksport danych." & vbCrLf & vbCrLf & blad, ToolTipIcon.Info)
                    _log.WriteLine(Format(Now, "yyyy-MM-dd HH:mm:ss") & " ; " & "Zakończono eksport danych." & blad)
                Next
            Catch ex As System.IO.IOException

                ' An IOException from any send abandons the remaining rows; the error text goes to
                ' both the balloon and the log.
                blad = "Eksport z błędami!" & vbCrLf & ex.Message
                NotifyIcon1.ShowBalloonTip(150000, Me.Text, "Zakończono eksport danych." & vbCrLf & vbCrLf & blad, ToolTipIcon.Info)
                _log.WriteLine(Format(Now, "yyyy-MM-dd HH:mm:ss") & " ; " & "Zakończono eksport danych." & blad)
            End Try
        Else
            NotifyIcon1.ShowBalloonTip(1500, Me.Text, "Brak danych do eksportu.", ToolTipIcon.Info)
            _log.WriteLine(Format(Now, "yyyy-MM-dd HH:mm:ss") & " ; " & "Brak danych do eksportu.")
        End If


        _log.Flush()
        _log.Close()
        _log = Nothing

        ' Re-arms Timer1 and resets the countdown only when an automatic mode is on; Timer1_Tick,
        ' which calls this method, then sets both timers again.
        Timer1.Enabled = CheckBox1.Checked Or CheckBox2.Checked
        If CheckBox1.Checked Or CheckBox2.Checked Then __czas = NumericUpDown1.Value
        TSL_Status.Visible = True
        TSL_Status.Text = "Status " & IIf(CheckBox1.Checked Or CheckBox2.Checked, " - Kojejny eksport/import za " & __czas & " sekund.", " - oczekiwanie na eksport wstrzymane")
    End Sub

    ''' <summary>
    ''' Fetches the production confirmations for the month and year set in the two up-down controls.
    ''' It lists each receipt number with its exit date in DGV_Dok_Import, filtered by the import
    ''' search box. With _Odswiez False it then calls GenerujDokumenty.Generuj_Dokumenty; with True
    ''' it only refreshes the grid.
    ''' </summary>
    Private Sub Importuj_Dane(ByVal _Odswiez As Boolean)


        ' Month and year come straight from NumericUpDown_MM and NumericUpDown_YYYY, which Load
        ' sets to the current month in production.
        Dim XML_Odebrane() As pl.gov.granica.www.TPotwierdzeniaRachunkow = Odbierz_Prod(NumericUpDown_MM.Value, NumericUpDown_YYYY.Value)

        ' A licence number of 1 or lower ends the method here, leaving the previous grid rows in
        ' place and generating nothing.
        If JK_Bibliotekax_4.Module_JK_Licencja._Licencja_WersjaNr <= 1 Then Exit Sub

        ' The grid is cleared on every call that passes the licence check, so a Nothing result
        ' leaves it empty.
        Me.DGV_Dok_Import.Rows.Clear()
        If Not IsNothing(XML_Odebrane) Then

            ' The nested loops flatten the Rachunek arrays of every response element into one
            ' grid.
            For Each Trans As pl.gov.granica.www.TPotwierdzeniaRachunkow In XML_Odebrane
                For Each _transakcja As pl.gov.granica.www.TPotwierdzeniaRachunkowRachunek In Trans.Rachunek

                    ' Receipts with an empty number are skipped entirely.
                    If _transakcja.NrRachunku <> "" Then
                        If TextBox_Szukaj_Import.Text.Trim <> "" Then
                           
                            ' This uses InStr on the raw strings, while the test path
                            ' uppercases both sides first.
                            If (InStr(_transakcja.NrRachunku,TextBox_Szukaj_Import.Text.Trim))<>0 Then
                                Dim _rowx As Int32 = Me.DGV_Dok_Import.Rows.Add(1)
                                Me.DGV_Dok_Import.Rows.Item(_rowx).Cells("DataGridViewTextBoxColumn_DataPotw").Value = _transakcja.DataWyprowadzenia
                                Me.DGV_Dok_Import.Rows.Item(_rowx).Cells("DataGridViewTextBox_Import_NumerPemny").Value = _transakcja.NrRachunku
                            End If
                        Else
                            Dim _rowx As Int32 = Me.DGV_Dok_Import.Rows.Add(1)
                            Me.DGV_Dok_Import.Rows.Item(_rowx).Cells("DataGridViewTextBoxColumn_DataPotw").Value = _transakcja.DataWyprowadzenia
                            Me.DGV_Dok_Import.Rows.Item(_rowx).Cells("DataGridViewTextBox_Import_NumerPemny").Value = _transakcja.NrRachunku
                        End If
                    End If



                Next
            Next

            ' The refresh button passes True and stops after filling the grid; the timer and the
            ' import button pass False, which also generates documents.
            If _Odswiez = False Then
                GenerujDokumenty.Generuj_Dokumenty()

            End If
        End If

    End Sub
    ''' <summary>
    ''' Test counterpart of Eksportuj_Dane_Zaznaczone that sends through Wyslij_Test. It runs no
    ''' demo check, and its log names start with LOG_Export_test_.
    ''' </summary>
    Private Sub Eksportuj_Dane_Test_Zaznaczone()

        Dim _log_Nazwa As String
        _log_Nazwa = "Export_test_" & Format(Now, "yyyyMMdd_HHmmss") & ".txt"
        Dim _log_Sciezka As String
        _log_Sciezka = JK_Bibliotekax_4.JK_Rejestry.Rejestr_Odczytaj("Folder plików log wymiany danych", False)
        If InStrRev(_log_Sciezka, "\") <> 1 Then _log_Sciezka &= "\"
        Dim _log As System.IO.TextWriter = New System.IO.StreamWriter(_log_Sciezka & "LOG_" & _log_Nazwa)

        Me.Refresh()


        NotifyIcon1.ShowBalloonTip(1500, Me.Text, "Rozpoczynam eksport danych...", ToolTipIcon.Info)
        _log.WriteLine(Format(Now, "yyyy-MM-dd HH:mm:ss") & " ; " & "Rozpoczynam eksport danych...")
        TSL_Status.Text = "Eksportuję ..."
        TSL_Status.Visible = True

        Timer1.Enabled = False

        Dim _Liczba_Dok As Integer = 0

        For Each DGV_R As DataGridViewRow In Me.DGV_Dok_Eksport.Rows
            If DGV_R.Cells(1).Value Then
                Application.DoEvents()

                Dim _SelF As String = " TrN_TrnID, TrN_NumerPelny "
                Dim _SelJ As String = "CDN.TraNag LEFT OUTER JOIN CDN.JK_Granica_TaxFree ON CDN.TraNag.TrN_TrNID = CDN.JK_Granica_TaxFree.JK_Granica_TaxFree_TrnID"
                Dim _SelWHERE As String = " (TrN_TrnID=" & DGV_R.Cells(0).Value & ")"

                Dim _Tabela_Select As DataTable = JK_Bibliotekax_4.Module_JK_Tabele.Tabela_Select(_SelF, _SelJ, _SelWHERE, "TrN_DataDok", False, 0)
                Me.Refresh()

                If _Tabela_Select.Rows.Count > 0 Then
                    Try
                        blad = "Eksport przebiegł pomyślnie."

                        TSL_Status.Text = "Eksportuję dokument " & _Tabela_Select.Rows(0).Item("TrN_NumerPelny")
                        NotifyIcon1.ShowBalloonTip(1500, Me.Text, "Rozpoczynam eksport danych..." & vbCrLf & vbCrLf & "Eksportuję dokument " & _Tabela_Select.Rows(0).Item("TrN_NumerPelny"), ToolTipIcon.Info)
                        _log.WriteLine(Format(Now, "yyyy-MM-dd HH:mm:ss") & " ; " & "Eksportuję dokument " & _Tabela_Select.Rows(0).Item("TrN_NumerPelny"))

                        _Liczba_Dok += 1

                        Wyslij_Test(_Tabela_Select.Rows(0).Item("TrN_TrnID"), False)
                        If blad <> "Eksport przebiegł pomyślnie." Then Exit For
                    Catch ex As System.IO.IOException

                        blad = "Eksport z błędami!" & vbCrLf & ex.Message
                        Exit For

                    End Try
                End If
            End If
        Next

        If _Liczba_Dok = 0 Then
            NotifyIcon1.ShowBalloonTip(1500, Me.Text, "Brak danych do eksportu.", ToolTipIcon.Info)
            _log.WriteLine(Format(Now, "yyyy-MM-dd HH:mm:ss") & " ; " & "Brak danych do eksportu.")
        Else
            NotifyIcon1.ShowBalloonTip(150000, Me.Text, "Zakończono eksport danych." & vbCrLf & vbCrLf & blad, ToolTipIcon.Info)
            _log.WriteLine(Format(Now, "yyyy-MM-dd HH:mm:ss") & " ; " & "Zakończono eksport danych." & blad)
        End If

        _log.Flush()
        _log.Close()
        _log = Nothing
        ' Reloads the export grid from the database with the current filters before the timer is
        ' re-armed.
        Button_Odswiez.PerformClick()
        Timer1.Enabled = CheckBox1.Checked Or CheckBox2.Checked
        If CheckBox1.Checked Or CheckBox2.Checked Then __czas = NumericUpDown1.Value
        TSL_Status.Visible = True
        TSL_Status.Text = "Status " & IIf(CheckBox1.Checked Or CheckBox2.Checked, " - Kojejny eksport/import za " & __czas & " sekund.", " - oczekiwanie na eksport wstrzymane")
    End Sub


    ''' <summary>
    ''' Test counterpart of Eksportuj_Dane, with the same filter and per-document loop. It sends
    ''' through Wyslij_Test, writes LOG_Export_test_ files, and runs no demo check first.
    ''' </summary>
    Private Sub Eksportuj_Dane_Test()
        Dim _log_Nazwa As String
        _log_Nazwa = "Export_test_" & Format(Now, "yyyyMMdd_HHmmss") & ".txt"
        Dim _log_Sciezka As String
        _log_Sciezka = JK_Bibliotekax_4.JK_Rejestry.Rejestr_Odczytaj("Folder plików log wymiany danych", False)
        If InStrRev(_log_Sciezka, "\") <> 1 Then _log_Sciezka &= "\"
        Dim _log As System.IO.TextWriter = New System.IO.StreamWriter(_log_Sciezka & "LOG_" & _log_Nazwa)

        Me.Refresh()


        NotifyIcon1.ShowBalloonTip(1500, Me.Text, "Rozpoczynam eksport danych...", ToolTipIcon.Info)
        _log.WriteLine(Format(Now, "yyyy-MM-dd HH:mm:ss") & " ; " & "Rozpoczynam eksport danych...")
        TSL_Status.Text = "Eksportuję ..."
        TSL_Status.Visible = True

        Timer1.Enabled = False

        Application.DoEvents()

        Dim _SelF As String = " TrN_TrnID, TrN_NumerPelny "
        Dim _SelJ As String = "CDN.TraNag LEFT OUTER JOIN CDN.JK_Granica_TaxFree ON CDN.TraNag.TrN_TrNID = CDN.JK_Granica_TaxFree.JK_Granica_TaxFree_TrnID"
        Dim _SelWHERE As String = "                                                                  (CDN.TraNag.TrN_DataDok >= '" & Replace(CStr(JK_Bibliotekax_4.JK_Rejestry.Rejestr_Odczytaj("Eksportuj TaxFree od dnia <rrrr-mm-dd>", False)), "'", "''") & "') AND  (TrN_Rodzaj = 345000) " & IIf(JK_Bibliotekax_4.JK_Rejestry.Rejestr_Odczytaj("Czy wysylac TF w buforze <Tak/Nie>", False).ToString.ToUpper.Trim = "TAK", " and (TrN_Bufor <> -1) ", " and (TrN_Bufor = 0) ") & " AND (CDN.JK_Granica_TaxFree.JK_Granica_TaxFree_Eksport IS NULL OR CDN.JK_Granica_TaxFree.JK_Granica_TaxFree_Eksport = 0)"

        If TextBox_Szukaj_Eksport.Text.Trim <> "" Then
            _SelWHERE = " (TrN_NumerPelny LIKE N'%" & TextBox_Szukaj_Eksport.Text.Trim.Replace("'", "''") & "%') and (CDN.TraNag.TrN_DataDok >= '" & Replace(CStr(JK_Bibliotekax_4.JK_Rejestry.Rejestr_Odczytaj("Eksportuj TaxFree od dnia <rrrr-mm-dd>", False)), "'", "''") & "') AND  (TrN_Rodzaj = 345000) " & IIf(JK_Bibliotekax_4.JK_Rejestry.Rejestr_Odczytaj("Czy wysylac TF w buforze <Tak/Nie>", False).ToString.ToUpper.Trim = "TAK", " and (TrN_Bufor <> -1) ", " and (TrN_Bufor = 0) ") & " AND (CDN.JK_Granica_TaxFree.JK_Granica_TaxFree_Eksport IS NULL OR CDN.JK_Granica_TaxFree.JK_Granica_TaxFree_Eksport = 0) "
        End If

        Dim _Tabela_Select As DataTable = JK_Bibliotekax_4.Module_JK_Tabele.Tabela_Select(_SelF, _SelJ, _SelWHERE, "TrN_DataDok", False, 0)
        Me.Refresh()

        If _Tabela_Select.Rows.Count > 0 Then
            blad = "Eksport przebiegł pomyślnie."
            Try


                For Each _Wiersz As DataRow In _Tabela_Select.Rows
                    TSL_Status.Text = "Eksportuję dokument " & _Wiersz("TrN_NumerPelny")
                    NotifyIcon1.ShowBalloonTip(1500, Me.Text, "Rozpoczynam eksport danych..." & vbCrLf & vbCrLf & "Eksportuję dokument " & _Wiersz("TrN_NumerPelny"), ToolTipIcon.Info)
                    _log.WriteLine(Format(Now, "yyyy-MM-dd HH:mm:ss") & " ; " & "Eksportuję dokument " & _Wiersz("TrN_NumerPelny"))
                    Wyslij_Test(_Wiersz("TrN_TrnID"), True)


                    NotifyIcon1.ShowBalloonTip(1500, Me.Text, "Zakończono eksport danych." & vbCrLf & vbCrLf & blad, ToolTipIcon.Info)
                    _log.WriteLine(Format(Now, "yyyy-MM-dd HH:mm:ss") & " ; " & "Zakończono eksport danych." & blad)
                Next
            Catch ex As System.IO.IOException

                blad = "Eksport z błędami!" & vbCrLf & ex.Message
                NotifyIcon1.ShowBalloonTip(150000, Me.Text, "Zakończono eksport danych." & vbCrLf & vbCrLf & blad, ToolTipIcon.Info)
                _log.WriteLine(Format(Now, "yyyy-MM-dd HH:mm:ss") & " ; " & "Zakończono eksport danych." & blad)
            End Try
        Else
            NotifyIcon1.ShowBalloonTip(1500, Me.Text, "Brak danych do eksportu.", ToolTipIcon.Info)
            _log.WriteLine(Format(Now, "yyyy-MM-dd HH:mm:ss") & " ; " & "Brak danych do eksportu.")
        End If

        _log.Flush()
        _log.Close()
        _log = Nothing
        Timer1.Enabled = CheckBox1.Checked Or CheckBox2.Checked
        If CheckBox1.Checked Or CheckBox2.Checked Then __czas = NumericUpDown1.Value
        TSL_Status.Visible = True
        TSL_Status.Text = "Status " & IIf(CheckBox1.Checked Or CheckBox2.Checked, " - Kojejny eksport/import za " & __czas & " sekund.", " - oczekiwanie na eksport wstrzymane")
    End Sub

    Private Sub Importuj_Dane_Test(ByVal _Odswiez As Boolean)

        Dim XML_Odebrane() As pl.gov.granica.TPotwierdzeniaRachunkow = Odbierz_Test(NumericUpDown_MM.Value, NumericUpDown_YYYY.Value)


        ' The grid is cleared before the result is examined, so an empty or Nothing response
        ' leaves no rows.
        Me.DGV_Dok_Import.Rows.Clear()
        If Not IsNothing(XML_Odebrane) Then

            For Each Trans As pl.gov.granica.TPotwierdzeniaRachunkow In XML_Odebrane
                For Each _transakcja As pl.gov.granica.TPotwierdzeniaRachunkowRachunek In Trans.Rachunek

                    If _transakcja.NrRachunku <> "" Then
                        If TextBox_Szukaj_Import.Text.Trim <> "" Then

                            ' The match is case-insensitive, so the search text fa finds FA/12.
                            If (InStr(_transakcja.NrRachunku.ToString.ToUpper, TextBox_Szukaj_Import.Text.Trim.ToUpper)) <> 0 Then

                                Dim _rowx As Int32 = Me.DGV_Dok_Import.Rows.Add(1)
                                Me.DGV_Dok_Import.Rows.Item(_rowx).Cells("DataGridViewTextBoxColumn_DataPotw").Value = _transakcja.DataWyprowadzenia
                                Me.DGV_Dok_Import.Rows.Item(_rowx).Cells("DataGridViewTextBox_Import_NumerPemny").Value = _transakcja.NrRachunku
                            End If
                        Else
                            Dim _rowx As Int32 = Me.DGV_Dok_Import.Rows.Add(1)
                            Me.DGV_Dok_Import.Rows.Item(_rowx).Cells("DataGridViewTextBoxColumn_DataPotw").Value = _transakcja.DataWyprowadzenia
                            Me.DGV_Dok_Import.Rows.Item(_rowx).Cells("DataGridViewTextBox_Import_NumerPemny").Value = _transakcja.NrRachunku
                        End If
                    End If
                Next
            Next

            If _Odswiez = False Then
                GenerujDokumenty.Generuj_Dokumenty()

            End If

        End If

    End Sub

    ''' <summary>
    ''' All four tray click handlers do the same thing: show the window and restore it from the
    ''' minimized state.
    ''' </summary>
    Private Sub NotifyIcon1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NotifyIcon1.Click
        Me.Show()
        Me.WindowState = FormWindowState.Normal
    End Sub

    Private Sub NotifyIcon1_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NotifyIcon1.DoubleClick
        Me.Show()
        Me.WindowState = FormWindowState.Normal
    End Sub

    Private Sub NotifyIcon1_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NotifyIcon1.MouseClick
        Me.Show()
        Me.WindowState = FormWindowState.Normal
    End Sub

    Private Sub NotifyIcon1_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NotifyIcon1.MouseDoubleClick
        Me.Show()
        Me.WindowState = FormWindowState.Normal
    End Sub

    ''' <summary>
    ''' Hovering over the tray icon shows the current countdown, which is __czas as last reset or
    ''' decremented.
    ''' </summary>
    Private Sub NotifyIcon1_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NotifyIcon1.MouseMove

        NotifyIcon1.ShowBalloonTip(1000, Me.Text, IIf(CheckBox1.Checked Or CheckBox2.Checked, "Kojejny eksport/import za " & __czas & " sekund.", "Automatyczny eksport wstrzymany."), ToolTipIcon.Info)
    End Sub

    ''' <summary>
    ''' Minimizing removes the taskbar button, leaving the tray icon handlers as the way to bring
    ''' the window back.
    ''' </summary>
    Private Sub Form_Granica_SizeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        If Me.WindowState = FormWindowState.Minimized Then
            Me.ShowInTaskbar = False
        Else
            Me.ShowInTaskbar = True
        End If
    End Sub

    ''' <summary>
    ''' Reloads the export grid with pending documents. TrN_Bufor is returned as 'B' for value 1 and
    ''' as an empty string otherwise, for display only.
    ''' </summary>
    Private Sub Button_Odswiez_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Odswiez.Click

        Dim _SelF As String = " TrN_RazemBrutto, TrN_NumerPelny, TrN_DataDok, Trn_TrnID, case when TrN_Bufor = 1 then 'B' else '' end as TrN_Bufor"
        Dim _SelJ As String = "CDN.TraNag LEFT OUTER JOIN CDN.JK_Granica_TaxFree ON CDN.TraNag.TrN_TrNID = CDN.JK_Granica_TaxFree.JK_Granica_TaxFree_TrnID"

        Dim _SelWHERE As String = "                                                                  (CDN.TraNag.TrN_DataDok >= '" & Replace(CStr(JK_Bibliotekax_4.JK_Rejestry.Rejestr_Odczytaj("Eksportuj TaxFree od dnia <rrrr-mm-dd>", False)), "'", "''") & "') AND  (TrN_Rodzaj = 345000) " & IIf(JK_Bibliotekax_4.JK_Rejestry.Rejestr_Odczytaj("Czy wysylac TF w buforze <Tak/Nie>", False).ToString.ToUpper.Trim = "TAK", " and (TrN_Bufor <> -1) ", " and (TrN_Bufor = 0) ") & " AND (CDN.JK_Granica_TaxFree.JK_Granica_TaxFree_Eksport IS NULL OR CDN.JK_Granica_TaxFree.JK_Granica_TaxFree_Eksport = 0) "

        If TextBox_Szukaj_Eksport.Text.Trim <> "" Then
            _SelWHERE = " (TrN_NumerPelny LIKE N'%" & TextBox_Szukaj_Eksport.Text.Trim.Replace("'", "''") & "%') and (CDN.TraNag.TrN_DataDok >= '" & Replace(CStr(JK_Bibliotekax_4.JK_Rejestry.Rejestr_Odczytaj("Eksportuj TaxFree od dnia <rrrr-mm-dd>", False)), "'", "''") & "') AND  (TrN_Rodzaj = 345000) " & IIf(JK_Bibliotekax_4.JK_Rejestry.Rejestr_Odczytaj("Czy wysylac TF w buforze <Tak/Nie>", False).ToString.ToUpper.Trim = "TAK", " and (TrN_Bufor <> -1) ", " and (TrN_Bufor = 0) ") & " AND (CDN.JK_Granica_TaxFree.JK_Granica_TaxFree_Eksport IS NULL OR CDN.JK_Granica_TaxFree.JK_Granica_TaxFree_Eksport = 0) "
        End If

        Dim _Tabela_Select As DataTable = JK_Bibliotekax_4.Module_JK_Tabele.Tabela_Select(_SelF, _SelJ, _SelWHERE, "TrN_DataDok", False, 0)


        ' Column auto-generation is off, so only the grid's predefined columns show data, and
        ' their bindings must match the aliases in _SelF.
        DGV_Dok_Eksport.AutoGenerateColumns = False
        Me.DGV_Dok_Eksport.DataSource = _Tabela_Select

    End Sub
    ''' <summary>
    ''' Refresh only: passing True means neither import variant goes on to generate documents.
    ''' </summary>
    Private Sub Button_Odswiez_Import_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Odswiez_Import.Click

        If JK_Bibliotekax_4.JK_Rejestry.Rejestr_Odczytaj("Tryb testowy <Tak/Nie>", False).ToString.ToUpper <> "TAK" Then
            Importuj_Dane(True)

        Else
            Importuj_Dane_Test(True)
        End If

    End Sub


    ''' <summary>
    ''' Manual export of the ticked rows. Both timers are stopped so no automatic tick can start
    ''' meanwhile, then restarted with a fresh countdown if an automatic mode is on.
    ''' </summary>
    Private Sub Button_Eksportuj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Eksportuj.Click
        Me.Refresh()
        Timer1.Enabled = False
        Timer2.Enabled = False
        If JK_Bibliotekax_4.JK_Rejestry.Rejestr_Odczytaj("Tryb testowy <Tak/Nie>", False).ToString.ToUpper <> "TAK" Then
            Eksportuj_Dane_Zaznaczone()

        Else
            Eksportuj_Dane_Test_Zaznaczone()

        End If

        Timer1.Enabled = CheckBox1.Checked Or CheckBox2.Checked
        Timer2.Enabled = CheckBox1.Checked Or CheckBox2.Checked

        If CheckBox1.Checked Or CheckBox2.Checked Then __czas = NumericUpDown1.Value
        TSL_Status.Visible = True
        TSL_Status.Text = "Status " & IIf(CheckBox1.Checked Or CheckBox2.Checked, " - Kojejny eksport/import za " & __czas & " sekund.", " - oczekiwanie na eksport wstrzymane")
    End Sub

    ''' <summary>
    ''' Builds a T-SQL batch that creates cdn.JK_Granica_TaxFree only when sys.objects has no user
    ''' table of that name, so it runs at every start without altering an existing table.
    ''' </summary>
    Public Sub Tabela_CDN_JK_Granica_TaxFree()
        Dim _tekst As String = ""

        _tekst &= "SET ANSI_NULLS ON" & vbCrLf
        _tekst &= "SET QUOTED_IDENTIFIER ON" & vbCrLf
        _tekst &= "IF not EXISTS (SELECT * FROM sys.objects WHERE object_id = OBJECT_ID(N'[cdn].[JK_Granica_TaxFree]') AND type in (N'U'))" & vbCrLf
        _tekst &= "CREATE TABLE [cdn].[JK_Granica_TaxFree](" & vbCrLf
        _tekst &= "[JK_Granica_TaxFree_ID] [int] IDENTITY(1,1) NOT NULL," & vbCrLf
        ' Joined to CDN.TraNag.TrN_TrNID in every export query's LEFT JOIN. Nothing here makes it
        ' unique, so two rows for one document would make that document appear twice in the join.
        _tekst &= "[JK_Granica_TaxFree_TrnID] [int] NOT NULL," & vbCrLf
        ' The export filters treat 0 or a missing row as not yet exported; only a row holding 1
        ' hides the document.
        _tekst &= "[JK_Granica_TaxFree_Eksport] [bit] NOT NULL," & vbCrLf
        _tekst &= "[JK_Granica_TaxFree_Data] [datetime] NULL," & vbCrLf
        _tekst &= "CONSTRAINT [PK_JK_Granica_TaxFree] PRIMARY KEY CLUSTERED " & vbCrLf
        _tekst &= "(" & vbCrLf
        _tekst &= "[JK_Granica_TaxFree_ID] Asc" & vbCrLf
        _tekst &= ")WITH (PAD_INDEX  = OFF, STATISTICS_NORECOMPUTE  = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS  = ON, ALLOW_PAGE_LOCKS  = ON) ON [PRIMARY]" & vbCrLf
        _tekst &= ") ON [PRIMARY]" & vbCrLf

        JK_Bibliotekax_4.Module_JK_Tabele.Tabela_WykonajPolecenie(_tekst, False, 0)

    End Sub

    ''' <summary>
    ''' Clicking any cell of column 1 inverts its value, so the tick flips even when the click
    ''' misses the box itself. Header clicks, with RowIndex -1, are ignored.
    ''' </summary>
    Private Sub DGV_Dok_Eksport_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV_Dok_Eksport.CellClick
        If e.ColumnIndex = 1 And e.RowIndex >= 0 Then DGV_Dok_Eksport.Rows(e.RowIndex).Cells(1).Value = Not DGV_Dok_Eksport.Rows(e.RowIndex).Cells(1).Value

    End Sub

    ''' <summary>
    ''' Maps a category name to TLAsortyment after trimming and uppercasing, so " odzież " matches
    ''' ODZIEŻ. Any unmatched name, including AGD itself, falls through to AGD, and a Nothing
    ''' argument throws on ToUpper.
    ''' </summary>
    Public Function Kategoria(ByVal _Kategoria As String) As pl.gov.granica.TLAsortyment

        Select Case _Kategoria.ToUpper.Trim
            Case "BUDOWLANE" : Return pl.gov.granica.TLAsortyment.BUDOWLANE
            Case "CHEMIA" : Return pl.gov.granica.TLAsortyment.CHEMIA
            Case "ELEKTRONARZĘDZIA" : Return pl.gov.granica.TLAsortyment.ELEKTRONARZĘDZIA
            Case "ELEKTRONIKA" : Return pl.gov.granica.TLAsortyment.ELEKTRONIKA
            Case "HIGIENA" : Return pl.gov.granica.TLAsortyment.HIGIENA
            Case "KOSMETYKI" : Return pl.gov.granica.TLAsortyment.KOSMETYKI
            Case "ODZIEŻ" : Return pl.gov.granica.TLAsortyment.ODZIEŻ
            Case "OGRODNICZE" : Return pl.gov.granica.TLAsortyment.OGRODNICZE
            Case "RTV" : Return pl.gov.granica.TLAsortyment.RTV
            Case "SPOŻYWCZE" : Return pl.gov.granica.TLAsortyment.SPOŻYWCZE
            Case "TEKSTYLIA" : Return pl.gov.granica.TLAsortyment.TEKSTYLIA

            Case "BIŻUTERIA" : Return pl.gov.granica.TLAsortyment.BIŻUTERIA
            Case "CZĘŚCI_SAMOCHODOWE" : Return pl.gov.granica.TLAsortyment.CZĘŚCI_SAMOCHODOWE


            Case Else
                Return pl.gov.granica.TLAsortyment.AGD
        End Select
    End Function
    ''' <summary>
    ''' Maps a six-digit crossing code to its name by exact match with no trimming, e.g. "311070"
    ''' gives "OC w Bobrownikach". Any unknown code, including one with surrounding spaces, returns
    ''' the same name as 451040.
    ''' </summary>
    Public Function Granice(ByVal _Granica As String) As String
        Select Case _Granica
            Case "301040" : Return "OC w Koroszczynie"
            Case "301050" : Return "OC w Terespolu"
            Case "301060" : Return "OC Drogowy w Terespolu"
            Case "301070" : Return "OC w Sławatyczach"
            Case "302050" : Return "OC w Dorohusku"
            Case "302060" : Return "OC Drogowy w Dorohusku"
            Case "303020" : Return "OC w Hrebennem"
            Case "303030" : Return "OC w Hrubieszowie"
            Case "303040" : Return "OC w Zosinie"
            Case "311020" : Return "OC Kolejowy w Kuźnicy"
            Case "311030" : Return "OC Drogowy w Kuźnicy"
            Case "311060" : Return "OC w Połowcach"
            Case "311061" : Return "OC w Połowcach - MW Białowieża"
            Case "311070" : Return "OC w Bobrownikach"
            Case "321010" : Return "OC Basen V w Gdyni"
            Case "321030" : Return "OC Baza Kontenerowa w Gdyni"
            Case "321060" : Return "OC we Władysławowie"
            Case "321070" : Return "OC Nab.Bułgarskie w Gdyni"
            Case "322020" : Return "OC Nabrzeże Wiślane w Gdańsku"
            Case "322030" : Return "OC Basen im.Władysława IV w Gdańsku"
            Case "322050" : Return "OC Port Lotniczy Gdańsk-Rębiechowo"
            Case "322080" : Return "OC Terminal Kontenerowy w Gdańsku"
            Case "323010" : Return "OC w Słupsku"
            Case "331040" : Return "OC Port Lotn.Katowice-Pyrzowice"
            Case "351030" : Return "OC Port Lotniczy Kraków - Balice"
            Case "362040" : Return "OC Lublinek"
            Case "371030" : Return "OC w Bezledach"
            Case "371060" : Return "OC w Gołdapi"
            Case "372020" : Return "OC w Braniewie"
            Case "372030" : Return "OC w Gronowie"
            Case "372050" : Return "OC w Grzechotkach"
            Case "391030" : Return "OC Port Lotniczy Poznań-Ławica"
            Case "401020" : Return "OC Kolejowy w Przemyślu"
            Case "401030" : Return "OC w Medyce"
            Case "401060" : Return "OC w Korczowej"
            Case "402020" : Return "OC Port Lotn.Rzeszów-Jasionka"
            Case "404030" : Return "OC w Krościenku"
            Case "421030" : Return "OC Nabrzeże Łasztownia w Szczecinie"
            Case "421050" : Return "OC Port Lotniczy Szczecin-Goleniów"
            Case "421080" : Return "OC w Świnoujściu"
            Case "422020" : Return "OC w Kołobrzegu"
            Case "431021" : Return "Miejsce Wyznaczone Port Lotniczy Bydgoszcz"
            Case "443010" : Return "OC Osobowy w Warszawie"
            Case "443040" : Return "OC Towarowy III w Warszawie"
            Case "443050" : Return "OC Port Lotniczy Warszawa Modlin"
            Case "451040" : Return "OC Osob. Port Lot. Wrocław-Strachowice"
            Case Else
                Return "OC Osob. Port Lot. Wrocław-Strachowice"
        End Select
    End Function

    ''' <summary>
    ''' Manual import: passes False so documents are generated after the grid is filled. Timers are
    ''' paused and restored as in Button_Eksportuj_Click.
    ''' </summary>
    Private Sub Button_Importuj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Importuj.Click
        Me.Refresh()
        Timer1.Enabled = False
        Timer2.Enabled = False
        If JK_Bibliotekax_4.JK_Rejestry.Rejestr_Odczytaj("Tryb testowy <Tak/Nie>", False).ToString.ToUpper <> "TAK" Then
            Importuj_Dane(False)
        Else
            Importuj_Dane_Test(False)
        End If

        Timer1.Enabled = CheckBox1.Checked Or CheckBox2.Checked
        Timer2.Enabled = CheckBox1.Checked Or CheckBox2.Checked
        If CheckBox1.Checked Or CheckBox2.Checked Then __czas = NumericUpDown1.Value
        TSL_Status.Visible = True
        TSL_Status.Text = "Status " & IIf(CheckBox1.Checked Or CheckBox2.Checked, " - Kojejny eksport/import za " & __czas & " sekund.", " - oczekiwanie na eksport wstrzymane")

    End Sub

    ''' <summary>
    ''' CheckBox2 controls automatic import and is saved as 1 or 0 under Automat1. Like CheckBox1,
    ''' it restarts the countdown from the full interval.
    ''' </summary>
    Private Sub CheckBox2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox2.CheckedChanged
        If _load = True Then Exit Sub
        Timer1.Enabled = CheckBox1.Checked Or CheckBox2.Checked
        Timer2.Enabled = CheckBox1.Checked Or CheckBox2.Checked
        JK_Bibliotekax_4.JK_Rejestry.Rejestr_Zapisz("Automat1", IIf(CheckBox2.Checked, 1, 0), False)

        __czas = NumericUpDown1.Value
        TSL_Status.Visible = True
        TSL_Status.Text = "Status " & IIf(CheckBox1.Checked Or CheckBox2.Checked, " - Kojejny eksport/import za " & __czas & " sekund.", " - oczekiwanie na eksport wstrzymane")


    End Sub
End Class
