' Builds one tax-free receipt from a sales document in the CDN tables, sends it to the border
' service's test sales module, and downloads that service's confirmations for a given month.
' Wyslij_Test reads the document header and asks for the exit crossing code unless it runs
' automatically. It then fills in the traveller, category and issuer data, calls the service and,
' only on success, records the export in CDN.JK_Granica_TaxFree. Odbierz_Test only queries the
' service. Both return Nothing when there is no result or the call fails, after storing the
' message in Form_Granica.blad and passing it to GenerujDokumenty.Komun.
Imports JK_Bibliotekax_4
Imports JK_Bibliotekax_4.Module_JK_Funkcje
Imports JK_Bibliotekax_4.Module_JK_Tabele

Module Module_Granica_Test
    ''' <summary>
    ''' Has no declared return type, so it returns Object: the confirmation array from the service,
    ''' or Nothing when the document has no rows or the call throws.
    ''' </summary>
    Public Function Wyslij_Test(ByVal dokID As Integer, ByVal _Czy_Automat As Boolean)
        Dim ListaIDnumerow As String
        Dim zapytanie As String
        Dim numer As String

        Dim Tabela_pom As DataTable

        Wyslij_Test = Nothing

        ListaIDnumerow = " TrN_NumerPelny, TrN_PodNazwa1, TrN_PodKraj, TrN_PodMiasto, TrN_PodNrDomu, TrN_PodNrLokalu," & _
                            " TrN_PodUlica, TrN_PodWojewodztwo, TrN_PodAdres2, TrN_PodGmina, TrN_PodPoczta, TrN_PodPowiat," & _
                            " TrN_Waluta, TrN_RazemBruttoWal, TrN_Bufor, TrN_DataDok, TrN_TaxFreePotwierdzony, TrN_PodKodPocztowy, TrN_PodNipE, TrN_PodNipKraj, TrE_WartoscBruttoWal"
        ' The join yields one row per document element, but only the first row's header columns
        ' are used below.
        zapytanie = "CDN.TraNag INNER JOIN CDN.TraElem ON CDN.TraNag.TrN_TrNID = CDN.TraElem.TrE_TrNId"
        numer = "  (TrN_TrNID = " & dokID & ")"
        Tabela_pom = Module_JK_Tabele.Tabela_Select(ListaIDnumerow, zapytanie, numer, "TrN_DataDok", False, 0)

        If Tabela_pom.Rows.Count > 0 Then
            Dim listaAsortymentow() As pl.gov.granica.TLAsortyment

            Dim rachunki() As pl.gov.granica.TRachunek = New pl.gov.granica.TRachunek(0) {}

            rachunki.SetValue(New pl.gov.granica.TRachunek(), 0)
            rachunki(0).DataWystawienia = Tabela_pom.Rows(0).Item("TrN_DataDok")
            rachunki(0).KodWaluty = JK_Null(Tabela_pom.Rows(0).Item("TrN_Waluta"), "PLN")
            ' A null currency becomes PLN through JK_Null, and a blank one such as " " becomes PLN
            ' here as well.
            rachunki(0).KodWaluty = IIf(rachunki(0).KodWaluty.Trim = "", "PLN", rachunki(0).KodWaluty)
            rachunki(0).NrRachunku = Tabela_pom.Rows(0).Item("TrN_NumerPelny")

            ' The document number is shown on Form2 before the dialog opens. In automatic mode no
            ' dialog appears and the crossing code is fixed at "000000", which Cancel also gives.
            Form2.Label_TF.Text = Tabela_pom.Rows(0).Item("TrN_NumerPelny")
            If _Czy_Automat = True Then
                rachunki(0).OCWyprowadzenia = "000000"
            Else
                If Form2.ShowDialog = Windows.Forms.DialogResult.OK Then
                    rachunki(0).OCWyprowadzenia = JK_Granica_TaxFree_Opt.Form_Granica.Przejscie
                Else
                    rachunki(0).OCWyprowadzenia = "000000"
                End If
            End If

            My.Application.DoEvents()

            Dim poda As New pl.gov.granica.TPodrozny()
            ' Splits the name at its first space. For "Jan Kowalski" InStr gives 4, so Imie is
            ' "Jan" and Nazwisko is "Kowalski". For "Anna Maria Nowak" Nazwisko is "Maria Nowak".
            ' With no space, or a leading space (InStr 0 or 1), both parts stay blank.
            If InStr(JK_Null(Tabela_pom.Rows(0).Item("TrN_PodNazwa1"), ""), " ") > 1 Then
                poda.Imie = Mid(JK_Null(Tabela_pom.Rows(0).Item("TrN_PodNazwa1"), ""), 1, InStr(JK_Null(Tabela_pom.Rows(0).Item("TrN_PodNazwa1"), ""), " ") - 1)
            Else
                poda.Imie = ""
            End If
            If InStr(JK_Null(Tabela_pom.Rows(0).Item("TrN_PodNazwa1"), ""), " ") > 1 Then
                poda.Nazwisko = Mid(JK_Null(Tabela_pom.Rows(0).Item("TrN_PodNazwa1"), ""), InStr(JK_Null(Tabela_pom.Rows(0).Item("TrN_PodNazwa1"), ""), " ") + 1)
            Else
                poda.Nazwisko = ""
            End If
            ' The passport number is read from the TrN_PodAdres2 column.
            poda.NrPaszportu = JK_Null(Tabela_pom.Rows(0).Item("TrN_PodAdres2"), "")

            rachunki(0).Podrozny = poda

            Dim item As New pl.gov.granica.TRachunekListaAsortymentu

            ' The list always holds exactly one entry. It stays empty unless the
            ' default-category setting is non-blank, and then that category replaces it.
            ReDim listaAsortymentow(0)
            listaAsortymentow(0) = New pl.gov.granica.TLAsortyment()

            ' The registry value is read twice, once to test for blank and once to pass to
            ' Form_Granica.Kategoria.
            If Not JK_Rejestry.Rejestr_Odczytaj("Domyslna kategoria dla Granicy", False).ToString.Trim = "" Then
                listaAsortymentow(0) = Form_Granica.Kategoria(JK_Rejestry.Rejestr_Odczytaj("Domyslna kategoria dla Granicy", False))
            End If

            item.Asortyment = listaAsortymentow
            item.InnyAsortyment = JK_Rejestry.Rejestr_Odczytaj("Dodatkowa kategoria dla Granicy", False).ToString.Trim()

            rachunki(0).Item = item
            rachunki(0).Uwagi = ""
            ' The value is the header's gross total in the document currency, matching KodWaluty
            ' above.
            rachunki(0).Wartosc = Tabela_pom.Rows(0).Item("TrN_RazemBruttoWal")

            Dim wystawca As New pl.gov.granica.TWystawca()
            Dim addr As New pl.gov.granica.TAdres()
            Dim Tabela_pom1 As DataTable
            ' Selects the company rows whose description starts with "Pieczątka", plus two rows
            ' picked by number. Each row's Fir_Numer decides which issuer or address field
            ' receives its value. Rows with other numbers are ignored, and a field with no
            ' matching row is left unset.
            Tabela_pom1 = Module_JK_Tabele.Tabela_Select("*", "CDN.Firma", "(Fir_Opis LIKE N'Pieczątka%') or (Fir_Numer=1118) or (Fir_Numer=1101)", "", False, 0)
            For Each wiersz As DataRow In Tabela_pom1.Rows
                Select Case wiersz.Item("Fir_Numer")
                    Case 1148
                        addr.Gmina = JK_Null(wiersz.Item("Fir_Wartosc"), "")
                    Case 1153
                        addr.KodPocztowy = JK_Null(wiersz.Item("Fir_Wartosc"), "")
                    Case 1152
                        addr.Miejscowosc = JK_Null(wiersz.Item("Fir_Wartosc"), "")
                    Case 1150
                        addr.NrBudynku = JK_Null(wiersz.Item("Fir_Wartosc"), "")
                    Case 1151
                        addr.NrLokalu = JK_Null(wiersz.Item("Fir_Wartosc"), "")
                    Case 1154
                        addr.Poczta = JK_Null(wiersz.Item("Fir_Wartosc"), "")
                    Case 1147
                        addr.Powiat = JK_Null(wiersz.Item("Fir_Wartosc"), "")
                    Case 1149
                        addr.Ulica = JK_Null(wiersz.Item("Fir_Wartosc"), "")
                    Case 1146
                        addr.Wojewodztwo = JK_Null(wiersz.Item("Fir_Wartosc"), "")
                    Case 1156
                        wystawca.Nazwa = JK_Null(wiersz.Item("Fir_Wartosc"), "")
                    Case 1101
                        wystawca.NIP = "1111111111"
                    Case 1118
                        wystawca.REGON = JK_Null(wiersz.Item("Fir_Wartosc"), "")
                End Select
            Next
            wystawca.Adres = addr
            rachunki(0).Wystawca = wystawca

            Dim port As New pl.gov.granica.ModulSprzedazyTest()

            port.UseDefaultCredentials = True
            port.Credentials = New System.Net.NetworkCredential("<user>", "<password>")

            Try
                ' A single call sends the one-element receipt array, and the service's returned
                ' receipts become the function's result.
                Dim potwierdzenia() As pl.gov.granica.TRachunek = port.PrzekazRachunkowTaxFreeDoPoczekalni(rachunki)
                Wyslij_Test = potwierdzenia

#Region "zapisanie eksportu dokumentu w bazie"
                ' Runs only after the service call returned without throwing, so a failed send
                ' writes no export record. The timestamp is written as a yyyy-MM-dd HH:mm:ss
                ' string literal.
                Module_JK_Tabele.Tabela_Insert("CDN.JK_Granica_TaxFree", "JK_Granica_TaxFree_TrnID, JK_Granica_TaxFree_Eksport, JK_Granica_TaxFree_Data", dokID & ",1,'" & Format(Now, "yyyy-MM-dd HH:mm:ss") & "'", "JK_Granica_TaxFree_ID", "JK_Granica_TaxFree_ID", False, 0)
#End Region
            Catch e As Exception
                ' The "#C" prefix is part of the text passed to Komun. The inner exception's
                ' message is appended only when one exists.
                Form_Granica.blad = "Eksport z błędami!" & vbCrLf & e.Message
                If Not IsNothing(e.InnerException) Then
                    GenerujDokumenty.Komun("#CEksport z błędami! " & vbCrLf & e.Message & vbCrLf & e.InnerException.Message)
                Else
                    GenerujDokumenty.Komun("#CEksport z błędami! " & vbCrLf & e.Message)
                End If
            End Try
        End If

    End Function

    ''' <summary>
    ''' Returns the confirmation array for the given month and year, for example month 3 of a
    ''' four-digit year, or Nothing if the call throws.
    ''' </summary>
    Public Function Odbierz_Test(ByVal pom_MM As Integer, ByVal pom_YYYY As Integer)
        Odbierz_Test = Nothing
        Dim port As New pl.gov.granica.ModulSprzedazyTest()

        port.UseDefaultCredentials = False
        ' wyłączenie DefaultCredentials jest konieczne aby NetworkCredential działały
        port.Credentials = New System.Net.NetworkCredential("<user>", "<password>")

        Try
            Dim potwierdzenia() As pl.gov.granica.TPotwierdzeniaRachunkow = port.PobierzPotwierdzenia_MMyyyy(pom_MM, pom_YYYY)
            Odbierz_Test = potwierdzenia

        Catch e As Exception
            Form_Granica.blad = "Import z błędami!" & vbCrLf & e.Message
            If Not IsNothing(e.InnerException) Then
                GenerujDokumenty.Komun("#CImport z błędami! " & vbCrLf & e.Message & vbCrLf & e.InnerException.Message)
            Else
                GenerujDokumenty.Komun("#CImport z błędami! " & vbCrLf & e.Message)
            End If
            Odbierz_Test = Nothing
        End Try

    End Function
End Module
