' Jobs 3, 4 and 5: the export list, the export of ticked documents and the choice of the crossing,
' with the rules they rest on.
Imports JK_Granica_TaxFree_Opt

Public Class Testy_Eksport
    ''' <summary>
    ''' Builds the export grid as one comma-joined string, each row's number followed by its buffer
    ''' cell. TF/1/2026 and a buffered TF/3/2026 marked B give "TF/1/2026,TF/3/2026B". An empty
    ''' buffer cell adds nothing.
    ''' </summary>
    Private Function Numery(g As Form_Granica) As String
        Return String.Join(",", g.DGV_Dok_Eksport.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells("DGV_Dokument").Value & r.Cells("DGV_Dokument_Bufor").Value))
    End Function

    ''' <summary>
    ''' Six documents, of which only TF/1/2026 and TF/13/2026 are expected at first. TF/2/2013 is
    ''' dated before the export start date, TF/3/2026 is buffered, FA/4/2026 is of another kind
    ''' (302000), and TF/5/2026 gets an export row below.
    ''' </summary>
    Public Sub Test_Lista_eksportu()
        Dokument("TF/1/2026", "2026-01-05")
        Dokument("TF/2/2013", "2013-12-31")
        Dokument("TF/3/2026", "2026-01-06", bufor:=1)
        Dokument("FA/4/2026", "2026-01-07", rodzaj:=302000)
        Dim wyslany As Integer = Dokument("TF/5/2026", "2026-01-08")
        Dokument("TF/13/2026", "2026-01-09")
        Bez_Ostrzezenia()
        Dim g As Form_Granica = Start()
        ' The export row is written after the start, so TF/5/2026 only leaves the grid once it is
        ' refreshed.
        Sql("INSERT INTO CDN.JK_Granica_TaxFree (JK_Granica_TaxFree_TrnID, JK_Granica_TaxFree_Eksport, JK_Granica_TaxFree_Data) VALUES (@p0, 1, @p1)", wyslany, Now)
        g.Button_Odswiez.PerformClick()
        Rowne("TF/1/2026,TF/13/2026", Numery(g), "unbuffered, unexported, from the start date")
        ' With buffered TFs allowed, TF/3/2026 appears between the other two, its number followed
        ' by B.
        Parametr("Czy wysylac TF w buforze <Tak/Nie>", "Tak")
        g.Button_Odswiez.PerformClick()
        Rowne("TF/1/2026,TF/3/2026B,TF/13/2026", Numery(g), "with the buffered one, marked B")
        ' The text "/1" is found in TF/1/2026 and TF/13/2026 but not in TF/3/2026, so the buffered
        ' one drops out again.
        g.TextBox_Szukaj_Eksport.Text = "/1"
        g.Button_Odswiez.PerformClick()
        Rowne("TF/1/2026,TF/13/2026", Numery(g), "narrowed by the search text")
    End Sub

    Public Sub Test_Eksport_zaznaczonych_w_trybie_testowym()
        Dim id As Integer = Dokument("TF/1/2026", "2026-01-05")
        Dokument("TF/2/2026", "2026-01-06")
        Bez_Ostrzezenia()
        Dim g As Form_Granica = Start()
        Zaznacz(g, -1) ' a click on the tick column's header
        ' After the header click and a tick on row 0, only the first document is expected to go
        ' out.
        Zaznacz(g, 0)
        ' The crossing window's handler is set up before the export click that opens it, and it
        ' picks 311070 from the full list.
        Obsluz("Form2", Sub(f)
                            Dim f2 As Form2 = f
                            f2.ComboBox1.SelectedIndex = f2.ComboBox1.FindString("311070")
                            f2.Button_OK.PerformClick()
                        End Sub)
        g.Button_Eksportuj.PerformClick()
        ' Each queued item is read by field path, such as Podrozny/NrPaszportu.
        Dim k = Kolejka("test")
        Rowne(1, k.Count, "receipts sent")
        Rowne("TF/1/2026", k(0)("NrRachunku"), "number")
        Rowne("311070", k(0)("OCWyprowadzenia"), "crossing")
        Rowne("25.25", k(0)("Wartosc"), "gross value in the currency")
        Rowne("EUR", k(0)("KodWaluty"), "currency")
        Rowne("2026-01-05", k(0)("DataWystawienia"), "date")
        Rowne("AB123456", k(0)("Podrozny/NrPaszportu"), "passport")
        ' The sent document gets an export row with JK_Granica_TaxFree_Eksport = 1, the same mark
        ' that keeps TF/5/2026 off the list in the list test.
        Rowne(id, Sql("SELECT JK_Granica_TaxFree_TrnID FROM CDN.JK_Granica_TaxFree WHERE JK_Granica_TaxFree_Eksport = 1").Rows(0)(0), "export recorded")
        Rowne("TF/2/2026", Numery(g), "the sent document left the list")
        ' Single fails unless exactly one log of the test export is in Katalog_Log.
        Dim log As String = IO.Directory.GetFiles(Katalog_Log, "LOG_Export_test_*.txt").Single()
        Sprawdz(IO.File.ReadAllText(log).Contains("Eksportuję dokument TF/1/2026"), "the log in the configured folder")
    End Sub

    ''' <summary>
    ''' In production mode the demo licence stops the export with a notice, and clearing the demo
    ''' flag lets the same ticked row through to the production queue.
    ''' </summary>
    Public Sub Test_Eksport_produkcyjny_za_licencja()
        Parametr("Tryb testowy <Tak/Nie>", "Nie")
        Parametr("Użytkownik", "sprzedawca1")
        Dim id As Integer = Dokument("TF/1/2026", "2026-01-05")
        Dim g As Form_Granica = Start()
        Dim komunikat As String = ""
        ' The notice's text is kept and its window closed, so the text can be checked after the
        ' click.
        Obsluz("JK_Komunikat", Sub(f)
                                   komunikat = f.Controls("Label_Tekst").Text
                                   f.Close()
                               End Sub)
        Zaznacz(g, 0)
        g.Button_Eksportuj.PerformClick()
        Sprawdz(komunikat.ToUpper.Contains("DEMO"), "the demo notice: " & komunikat)
        Rowne(0, Kolejka("prod").Count, "nothing sent in the demo")
        JK_Bibliotekax_4.Module_JK_Licencja._Czy_Wersja_Demo = False
        ' With the demo flag cleared, the second click sends, and Form2's Button1 chooses all
        ' crossings, code 000000.
        Obsluz("Form2", Sub(f) CType(f, Form2).Button1.PerformClick())
        g.Button_Eksportuj.PerformClick()
        Dim k = Kolejka("prod")
        Rowne("TF/1/2026", k.Single()("NrRachunku"), "sent to the production path")
        ' Uzytkownik comes from the Użytkownik parameter set at the top.
        Rowne("sprzedawca1", k(0)("Uzytkownik"), "with the configured credentials")
        Rowne("000000", k(0)("OCWyprowadzenia"), "all crossings")
        Rowne(1, Sql("SELECT * FROM CDN.JK_Granica_TaxFree WHERE JK_Granica_TaxFree_TrnID = @p0", id).Rows.Count, "export recorded")
    End Sub

    Public Sub Test_Form2_wybor_przejscia()
        Bez_Ostrzezenia()
        Start()
        Dim id As Integer = Dokument("TF/1/2026", "2026-01-05")
        Obsluz("Form2", Sub(f)
                            Dim f2 As Form2 = f
                            ' Index 2 of the preferred crossings gives 311030, and choosing one
                            ' disables the full list in ComboBox1.
                            f2.ComboBox2.SelectedIndex = 2
                            Sprawdz(Not f2.ComboBox1.Enabled, "the full list is off while a preferred crossing is chosen")
                            f2.Button_OK.PerformClick()
                        End Sub)
        ' The choice made on OK is read back from Form_Granica.Przejscie.
        Rowne(DialogResult.OK, JK_Granica_TaxFree_Opt.My.MyProject.Forms.Form2.ShowDialog(), "OK")
        Rowne("311030", JK_Granica_TaxFree_Opt.My.MyProject.Forms.Form_Granica.Przejscie, "the preferred crossing's code")
        Obsluz("Form2", Sub(f)
                            Dim f2 As Form2 = f
                            f2.ComboBox1.SelectedIndex = f2.ComboBox1.FindString("301040")
                            f2.Button_OK.PerformClick()
                        End Sub)
        JK_Granica_TaxFree_Opt.My.MyProject.Forms.Form2.ShowDialog()
        Rowne("301040", JK_Granica_TaxFree_Opt.My.MyProject.Forms.Form_Granica.Przejscie, "a crossing from the full list")
        ' Wyslij_Test called with False goes through the crossing window, here answered with
        ' Button1, so the receipt carries 000000. The calls with True in the other tests set up no
        ' handler.
        Obsluz("Form2", Sub(f) CType(f, Form2).Button1.PerformClick())
        Module_Granica_Test.Wyslij_Test(id, False)
        Rowne("000000", Kolejka("test").Single()("OCWyprowadzenia"), "the all-crossings button")
    End Sub

    ''' <summary>
    ''' Two documents share the number TF/1/2026. With all three ticked, the second is expected to
    ''' fail at the service and the export to stop there, so only the first is queued and recorded
    ''' and the third is not sent.
    ''' </summary>
    Public Sub Test_Blad_uslugi_zatrzymuje_eksport()
        Dim a As Integer = Dokument("TF/1/2026", "2026-01-05")
        Dokument("TF/1/2026", "2026-01-06")
        Dokument("TF/3/2026", "2026-01-07")
        Bez_Ostrzezenia()
        Dim g As Form_Granica = Start()
        For i As Integer = 0 To 2
            Zaznacz(g, i)
        Next
        Obsluz("Form2", Sub(f) CType(f, Form2).Button1.PerformClick())
        g.Button_Eksportuj.PerformClick()
        ' g.blad must hold the error text, not the success text, and the same text must reach the
        ' status window.
        Sprawdz(g.blad.StartsWith("Eksport z błędami!"), "blad off the success text: " & g.blad)
        Sprawdz(Status().Contains("Eksport z błędami!"), "the error in the status window")
        Rowne(1, Kolejka("test").Count, "the export stopped at the fault")
        Rowne(a, Sql("SELECT JK_Granica_TaxFree_TrnID FROM CDN.JK_Granica_TaxFree").Rows.Cast(Of DataRow).Single()(0), "no export row for the failed one")
    End Sub

    Public Sub Test_Podrozny_i_waluta()
        Bez_Ostrzezenia()
        Start()
        ' "Anna Maria Nowak" splits at the first space into Imie "Anna" and Nazwisko "Maria
        ' Nowak". A name with no space, or no name, leaves both parts empty. A missing or blank
        ' currency code is sent as PLN.
        Module_Granica_Test.Wyslij_Test(Dokument("TF/1", "2026-01-05", nazwa:="Anna Maria Nowak", waluta:=Nothing), True)
        Module_Granica_Test.Wyslij_Test(Dokument("TF/2", "2026-01-05", nazwa:="Madonna", waluta:=" "), True)
        Module_Granica_Test.Wyslij_Test(Dokument("TF/3", "2026-01-05", nazwa:=Nothing), True)
        Dim k = Kolejka("test")
        Rowne("Anna", k(0)("Podrozny/Imie"), "first name up to the first space")
        Rowne("Maria Nowak", k(0)("Podrozny/Nazwisko"), "last name after it")
        Rowne("", k(1)("Podrozny/Imie") & k(1)("Podrozny/Nazwisko"), "no space, no split")
        Rowne("", k(2)("Podrozny/Imie") & k(2)("Podrozny/Nazwisko"), "no name")
        Rowne("PLN", k(0)("KodWaluty"), "no currency")
        Rowne("PLN", k(1)("KodWaluty"), "a blank currency")
    End Sub

    Public Sub Test_Wystawca_z_CDN_Firma()
        Parametr("Użytkownik", "sprzedawca1")
        Bez_Ostrzezenia()
        Start()
        Dim id As Integer = Dokument("TF/1", "2026-01-05")
        ' Each array is one CDN.Firma row (Fir_Numer, Fir_Opis, Fir_Wartosc), passed as @p0 to
        ' @p2. The issuer fields checked below come from these rows.
        For Each w As Object() In {New Object() {1156, "Pieczątka - nazwa", "Sklep ABC"}, New Object() {1101, "NIP", "526-025-02 74"},
                                   New Object() {1118, "REGON", "012345678"}, New Object() {1149, "Pieczątka - ulica", "Długa 5"},
                                   New Object() {1152, "Pieczątka - miasto", "Gdańsk"}, New Object() {1200, "Pieczątka - inne", "x"}}
            Sql("INSERT INTO CDN.Firma (Fir_Numer, Fir_Opis, Fir_Wartosc) VALUES (@p0, @p1, @p2)", w)
        Next
        Module_Granica_Prod.Wyslij_Prod(id, True)
        Dim r = Kolejka("prod").Single()
        Rowne("Sklep ABC", r("Wystawca/Nazwa"), "name")
        ' Dashes and spaces are stripped, so "526-025-02 74" becomes "5260250274".
        Rowne("5260250274", r("Wystawca/NIP"), "NIP without dashes and spaces")
        Rowne("012345678", r("Wystawca/REGON"), "REGON")
        Rowne("Długa 5", r("Wystawca/Adres/Ulica"), "street")
        Rowne("Gdańsk", r("Wystawca/Adres/Miejscowosc"), "town")
    End Sub

    Public Sub Test_Kategoria_i_przejscie()
        Bez_Ostrzezenia()
        Dim g As Form_Granica = Start()
        ' " rtv " still maps to RTV despite its spaces and lower case, and a category not on the
        ' list falls back to AGD.
        Rowne(pl.gov.granica.TLAsortyment.RTV, g.Kategoria(" rtv "), "a listed category")
        Rowne(pl.gov.granica.TLAsortyment.AGD, g.Kategoria("meble"), "an unlisted one")
        Rowne("OC w Koroszczynie", g.Granice("301040"), "Koroszczyn")
        ' Granice answers an unknown code with the Wrocław-Strachowice airport crossing rather
        ' than failing.
        Rowne("OC Osob. Port Lot. Wrocław-Strachowice", g.Granice("999999"), "an unknown code")
        ' With RTV as the default category and no additional one, the single sent item carries
        ' RTV.
        Parametr("Domyslna kategoria dla Granicy", "RTV")
        Parametr("Dodatkowa kategoria dla Granicy", "")
        Module_Granica_Test.Wyslij_Test(Dokument("TF/1", "2026-01-05"), True)
        Rowne("RTV", Kolejka("test").Single()("ListaAsortymentu/Asortyment"), "the default category sent")
    End Sub
End Class
