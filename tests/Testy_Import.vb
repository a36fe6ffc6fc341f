' Jobs 6 to 10: the confirmations of a month, the confirmation in Optima, the automatic mode, the
' tray icon and the customers.
Imports JK_Granica_TaxFree_Opt

Public Class Testy_Import
    ''' <summary>A document sent to the test queue and stamped by the officer.</summary>
    Private Function Wyslany(nr As String, data As String) As Integer
        ' The function returns the new document's id through its own name. The document is dated
        ' 2026-01-05 and stamped at crossing 311070 with the given confirmation date.
        Wyslany = Dokument(nr, "2026-01-05")
        Module_Granica_Test.Wyslij_Test(Wyslany, True)
        Stempel("test", nr, "311070", data)
    End Function

    ''' <summary>
    ''' Lists the import grid as number@date pairs, skipping the grid's blank new row. A
    ''' confirmation of TF/1/2026 on 15 March 2012 reads "TF/1/2026@2012-03-15".
    ''' </summary>
    Private Function Import(g As Form_Granica) As String
        Return String.Join(",", g.DGV_Dok_Import.Rows.Cast(Of DataGridViewRow).Where(Function(r) Not r.IsNewRow).Select(
            Function(r) r.Cells("DataGridViewTextBox_Import_NumerPemny").Value & "@" & CDate(r.Cells("DataGridViewTextBoxColumn_DataPotw").Value).ToString("yyyy-MM-dd")))
    End Function

    Public Sub Test_Potwierdzenia_miesiaca()
        Bez_Ostrzezenia()
        ' The form opens on March 2012, so the confirmation of 2012-03-15 is shown and the one of
        ' 2012-04-01 is not.
        Dim g As Form_Granica = Start()
        Wyslany("TF/1/2026", "2012-03-15")
        Wyslany("TF/2/2026", "2012-04-01")
        g.Button_Odswiez_Import.PerformClick()
        Rowne("TF/1/2026@2012-03-15", Import(g), "the month's confirmations")
        ' "tf/9" fits no confirmed number, so the grid is left empty.
        g.TextBox_Szukaj_Import.Text = "tf/9"
        g.Button_Odswiez_Import.PerformClick()
        Rowne("", Import(g), "a search text that matches none")
    End Sub

    ''' <summary>
    ''' Under the demo licence the production import shows nothing. Clearing g.demo and setting the
    ''' licence version to 2 lets today's confirmation through.
    ''' </summary>
    Public Sub Test_Potwierdzenia_produkcyjne_za_licencja()
        Parametr("Tryb testowy <Tak/Nie>", "Nie")
        Parametr("Użytkownik", "sprzedawca1")
        Dim g As Form_Granica = Start()
        Module_Granica_Prod.Wyslij_Prod(Dokument("TF/1/2026", "2026-01-05"), True)
        ' The stamp carries today's date, so it falls in the month the production grid is expected
        ' to show.
        Stempel("prod", "TF/1/2026", "311070", Today.ToString("yyyy-MM-dd"))
        g.Button_Odswiez_Import.PerformClick()
        Rowne("", Import(g), "nothing in the demo")
        g.demo = False
        JK_Bibliotekax_4.Module_JK_Licencja._Licencja_WersjaNr = 2
        g.Button_Odswiez_Import.PerformClick()
        Rowne("TF/1/2026@" & Today.ToString("yyyy-MM-dd"), Import(g), "this month's confirmations")
    End Sub

    ''' <summary>
    ''' Importuj fills the grid first, then the Optima login is refused with a HASP message. The
    ''' program logs out and the document stays unconfirmed.
    ''' </summary>
    Public Sub Test_Importuj_konczy_sie_odmowa_HASP()
        Bez_Ostrzezenia()
        Dim g As Form_Granica = Start()
        Dim id As Integer = Wyslany("TF/1/2026", "2012-03-15")
        g.Button_Importuj.PerformClick()
        Rowne("TF/1/2026@2012-03-15", Import(g), "the month's confirmations")
        Sprawdz(Status().Contains("HASP"), "the HASP refusal: " & Status())
        Sprawdz(Status().Contains("Wylogowano z Optimy."), "the logout")
        Rowne(0, Sql("SELECT TrN_TaxFreePotwierdzony FROM CDN.TraNag WHERE TrN_TrNID = @p0", id).Rows(0)(0), "not confirmed")
    End Sub

    Public Sub Test_Potwierdz_TF_za_licencja()
        Parametr("Czy zatwierdzac TF w buforze podczas pobierania potwierdzenia <Tak/Nie>", "Tak")
        Bez_Ostrzezenia()
        Dim g As Form_Granica = Start()
        ' Three confirmations of March 2012, each taking another branch of Potwierdz_TF. The first
        ' document is put in the buffer, the second is already confirmed, and the third is deleted
        ' from TraNag after it was sent.
        Dim a As Integer = Wyslany("TF/1/2026", "2012-03-15")
        Sql("UPDATE CDN.TraNag SET TrN_Bufor = 1 WHERE TrN_TrNID = @p0", a)
        Dim b As Integer = Wyslany("TF/2/2026", "2012-03-16")
        Sql("UPDATE CDN.TraNag SET TrN_TaxFreePotwierdzony = 1 WHERE TrN_TrNID = @p0", b)
        Sql("DELETE FROM CDN.TraNag WHERE TrN_TrNID = @p0", Wyslany("TF/3/2026", "2012-03-17"))
        g.Button_Odswiez_Import.PerformClick()
        JK_Bibliotekax_4.Module_JK_Licencja._Czy_Wersja_Demo = False
        ' The Optima login and session are placed in Module_OPT before Potwierdz_TF is called with
        ' Nothing as its target.
        Module_OPT.JK_OPT_Login = New CDNBase.Application().Login("ADMIN", "", "Firma")
        Module_OPT.JK_OPT_Sesja = Module_OPT.JK_OPT_Login.CreateSession
        Wywolaj(Nothing, GetType(GenerujDokumenty), "Potwierdz_TF")
        Dim r As DataRow = Sql("SELECT * FROM CDN.TraNag WHERE TrN_TrNID = @p0", a).Rows(0)
        Rowne(1, r("TrN_TaxFreePotwierdzony"), "confirmed")
        ' The parameter set at the top lets the buffered TF be confirmed and taken out of the
        ' buffer. Its confirmation date is the stamp's 2012-03-15.
        Rowne(0, r("TrN_Bufor"), "unbuffered")
        Rowne(#3/15/2012#, CDate(r("TrN_DataPtwTaxFree")).Date, "the confirmation date")
        Sprawdz(Status().Contains("TF/2/2026 - dokument był już potwierdzony!"), "an already confirmed one: " & Status())
        Sprawdz(Status().Contains("TF/3/2026 - Brak takiego dokumentu w Optimie!"), "a missing one")
    End Sub

    Public Sub Test_Automatyczny_eksport_i_import()
        Bez_Ostrzezenia()
        Dim g As Form_Granica = Start()
        ' One document is already sent and stamped and two are new. With both switches on, one
        ' tick of Timer1 exports the listed documents and imports the month.
        Wyslany("TF/0/2026", "2012-03-10")
        Dokument("TF/1/2026", "2026-01-05")
        Dokument("TF/2/2026", "2026-01-06")
        Dim okno As Boolean = False
        ' The handler only records that the crossing window opened, and the automatic run is
        ' expected never to open it.
        Obsluz("Form2", Sub(f)
                            okno = True
                            f.Close()
                        End Sub)
        g.Button_Odswiez.PerformClick()
        g.NumericUpDown1.Value = 120
        g.CheckBox1.Checked = True
        g.CheckBox2.Checked = True
        Sprawdz(g.Timer1.Enabled AndAlso g.Timer2.Enabled, "the timers run")
        ' Timer1_Tick is invoked directly instead of waiting for the timer.
        Wywolaj(g, GetType(Form_Granica), "Timer1_Tick", g.Timer1, EventArgs.Empty)
        Sprawdz(Not okno, "no crossing dialog")
        Rowne("TF/0/2026:000000,TF/1/2026:000000,TF/2/2026:000000", String.Join(",", Kolejka("test").Select(Function(k) k("NrRachunku") & ":" & k("OCWyprowadzenia"))), "every listed document sent to all crossings")
        Rowne(3, Sql("SELECT * FROM CDN.JK_Granica_TaxFree").Rows.Count, "exports recorded")
        Rowne("TF/0/2026@2012-03-10", Import(g), "the import ran")
        Sprawdz(Status().Contains("Wylogowano z Optimy."), "and went to Optima")
        Sprawdz(g.TSL_Status.Text.Contains("za 120 sekund"), "the countdown: " & g.TSL_Status.Text)
        ' Closing and starting again checks that both switches and the interval were saved. An
        ' interval of 120 seconds gives Timer1 an interval of 120 × 1000 = 120000 ms.
        Zamknij()
        g = Start()
        Sprawdz(g.CheckBox1.Checked AndAlso g.CheckBox2.Checked, "the switches persist")
        Rowne(120D, g.NumericUpDown1.Value, "the interval persists")
        Rowne(120000, g.Timer1.Interval, "the timer's interval")
    End Sub

    Public Sub Test_Ikona_w_zasobniku()
        Bez_Ostrzezenia()
        Dim g As Form_Granica = Start()
        g.WindowState = FormWindowState.Minimized
        ' The wait gives up after 200 rounds of 50 ms, about 10 seconds.
        For i As Integer = 1 To 200 ' the window manager minimises it in its own time, slower on a busy machine
            Application.DoEvents()
            If Not g.ShowInTaskbar Then Exit For
            Threading.Thread.Sleep(50)
        Next
        Sprawdz(Not g.ShowInTaskbar, "a minimised window leaves the taskbar")
        ' A click on the tray icon shows the window again in normal state.
        Wywolaj(g, GetType(Form_Granica), "NotifyIcon1_Click", g.NotifyIcon1, EventArgs.Empty)
        Sprawdz(g.Visible AndAlso g.WindowState = FormWindowState.Normal, "restored")
    End Sub

    Public Sub Test_Dodaj_kontrahenta()
        Bez_Ostrzezenia()
        Start()
        Module_OPT.JK_OPT_Login = New CDNBase.Application().Login("ADMIN", "", "Firma")
        ' A 103-character name of 50 A, 50 B and CCC. It fills Nazwa1 and Nazwa2 with 50
        ' characters each and leaves CCC for Nazwa3.
        Dim nazwa As String = New String("A"c, 50) & New String("B"c, 50) & "CCC"
        ' With a valid NIP the new customer takes that NIP, without dashes, as its acronym.
        Dim k As Object = Module_OPT.JK_OPT_Dodaj_KNT(False, False, "", "526-025-02-74", nazwa, "80-001", "Gdańsk", "Długa 5")
        Rowne("5260250274", k.Akronim, "the NIP is the acronym")
        Dim r As DataRow = Sql("SELECT * FROM CDN.Kontrahenci WHERE Knt_Kod = '5260250274'").Rows(0)
        Rowne(New String("B"c, 50), r("Knt_Nazwa2"), "the name split over Nazwa1-3")
        Rowne("CCC", r("Knt_Nazwa3"), "Nazwa3")
        Rowne("Gdańsk", r("Knt_Miasto"), "the address")
        ' A second call with the same NIP, now without dashes, returns the stored customer with
        ' its first name part unchanged.
        k = Module_OPT.JK_OPT_Dodaj_KNT(False, False, "", "5260250274", "Jan Nowak", "00-950", "Warszawa", "Prosta 2")
        Rowne("5260250274", k.Akronim, "a NIP already saved gives that customer")
        Rowne(nazwa.Substring(0, 50), k.Nazwa1, "as it stands")
        ' 5260250275 differs from the valid 5260250274 only in the check digit, so it is rejected
        ' and reported. The generic !NIEOKREŚLONY! customer is used with the given name and the
        ' third argument in Adres.Dodatkowe.
        k = Module_OPT.JK_OPT_Dodaj_KNT(False, True, "Kijów, Obca 1", "5260250275", "Iwan Petrenko", "", "", "")
        Rowne("!NIEOKREŚLONY!", k.Akronim, "an invalid NIP")
        Rowne("Iwan Petrenko", k.Nazwa1, "with the given name")
        Rowne("Kijów, Obca 1", k.Adres.Dodatkowe, "and address")
        Sprawdz(Status().Contains("Błędny NIP: 5260250275"), "reported")
        ' " - " holds no digits, so it counts as no NIP. The generic customer is used again, this
        ' time with the ordinary address fields.
        k = Module_OPT.JK_OPT_Dodaj_KNT(False, False, "", " - ", "Jan Nowak", "00-950", "Warszawa", "Prosta 2")
        Rowne("!NIEOKREŚLONY!", k.Akronim, "no NIP")
        Rowne("Warszawa", k.Adres.Miasto, "with the given address")
        Sprawdz(Status().Contains("(brak NIP-u): Jan Nowak"), "reported")
        Module_OPT.Wylogowanie()
        Module_OPT.JK_OPT_Application = New CDNBase.Application()
        Module_OPT.JK_OPT_Login = Module_OPT.JK_OPT_Application.Login("ADMIN", "", "Firma")
        ' After a fresh login, the generic customer must come back without the Warszawa address it
        ' was given before. The & "" turns a missing city into an empty string.
        k = Module_OPT.JK_OPT_Dodaj_KNT(True, True, "Lwów", "", "Olga", "", "", "")
        Rowne("", k.Adres.Miasto & "", "after a new login, the generic customer read again, not the old one's address")
    End Sub
End Class
