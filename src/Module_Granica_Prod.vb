''' <summary>
''' Sends one Optima sales document to the border service's ModulSprzedazy web service, and fetches
''' monthly confirmations from it. Wyslij_Prod reads the document header joined with its items,
''' builds a one-element TRachunek array and passes it to PrzekazRachunkowTaxFreeDoPoczekalni. The
''' traveller comes from the customer fields, the issuer from CDN.Firma rows and the categories from
''' registry settings. On success it logs the export in CDN.JK_Granica_TaxFree. Odbierz_Prod returns
''' confirmations for a given month and year when the license check passes. Both authenticate with a
''' user and password from the registry, and report failures through Form_Granica.blad and
''' GenerujDokumenty.Komun.
''' </summary>
Public Module Module_Granica_Prod
    Public Function Wyslij_Prod(ByVal dokID As Integer, _Czy_Automat As Boolean) As Object
        Dim rach As Object = Nothing

        Dim zapytanie As String
        Dim opis As String
        Dim dTAB As DataTable
        Dim dGRP As String

        opis = " TrN_NumerPelny, " &
               "TrN_PodNazwa1, " &
               "TrN_PodKraj, " &
               "TrN_PodMiasto, " &
               "TrN_PodNrDomu, " &
               "TrN_PodNrLokalu, " &
               "TrN_PodUlica, " &
               "TrN_PodWojewodztwo, " &
               "TrN_PodAdres2, " &
               "TrN_PodGmina, " &
               "TrN_PodPoczta, " &
               "TrN_PodPowiat, " &
               "TrN_Waluta, " &
               "TrN_RazemBruttoWal, " &
               "TrN_Bufor, " &
               "TrN_DataDok, " &
               "TrN_TaxFreePotwierdzony, " &
               "TrN_PodKodPocztowy, TrN_PodNipE, TrN_PodNipKraj, " &
               "TrE_WartoscBruttoWal"



        zapytanie = "CDN.TraNag INNER JOIN CDN.TraElem ON CDN.TraNag.TrN_TrNID = CDN.TraElem.TrE_TrNId"
        dGRP = "  (TrN_TrNID = " & dokID & ")"

        ' The inner join yields one row per item. A document without items returns no rows, so
        ' nothing is sent and Nothing is returned.
        dTAB = JK_Bibliotekax_4.Module_JK_Tabele.Tabela_Select(opis, zapytanie, dGRP, "TrN_DataDok", False, 0)


        If dTAB.Rows.Count > 0 Then
            ' The service takes an array; upper bound 0 gives exactly one invoice. Header values
            ' are read from the first joined row.
            Dim rach_lista As pl.gov.granica.www.TRachunek() = New pl.gov.granica.www.TRachunek(0) {}

            rach_lista.SetValue(New pl.gov.granica.www.TRachunek(), 0)

            rach_lista(0).DataWystawienia = dTAB.Rows(0).Item("TrN_DataDok")
            rach_lista(0).KodWaluty = JK_Bibliotekax_4.Module_JK_Funkcje.JK_Null(dTAB.Rows(0).Item("TrN_Waluta"), "PLN")
            ' A blank or whitespace-only currency code is replaced with PLN.
            rach_lista(0).KodWaluty = IIf(rach_lista(0).KodWaluty.Trim = "", "PLN", rach_lista(0).KodWaluty)
            rach_lista(0).NrRachunku = dTAB.Rows(0).Item("TrN_NumerPelny")
            Form2.Label_TF.Text = dTAB.Rows(0).Item("TrN_NumerPelny")
            Form2.SS_Dolny.Visible = False
            Form2.SS_Gorny.Visible = False
            ' In automatic mode Form2 is never shown and the exit point is 000000. In manual mode
            ' the dialog's OK takes Form_Granica.Przejscie, and any other result also falls back
            ' to 000000.
            If _Czy_Automat Then
                rach_lista(0).OCWyprowadzenia = "000000"
            Else
                If Form2.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    rach_lista(0).OCWyprowadzenia = Form_Granica.Przejscie
                Else
                    rach_lista(0).OCWyprowadzenia = "000000"
                End If
            End If
            My.Application.DoEvents()


            Dim podroz As New pl.gov.granica.www.TPodrozny

            ' The name is split at the first space, which must come after position 1. For "Jan
            ' Kowalski" the space is at 4, so Imie is "Jan" and Nazwisko is "Kowalski". "Anna
            ' Maria Nowak" gives "Anna" and "Maria Nowak". A name with no space, or one starting
            ' with a space, leaves both empty.
            If InStr(JK_Bibliotekax_4.Module_JK_Funkcje.JK_Null(dTAB.Rows(0).Item("TrN_PodNazwa1"), ""), " ") > 1 Then
                podroz.Imie = Mid(JK_Bibliotekax_4.Module_JK_Funkcje.JK_Null(dTAB.Rows(0).Item("TrN_PodNazwa1"), ""), 1, InStr(JK_Bibliotekax_4.Module_JK_Funkcje.JK_Null(dTAB.Rows(0).Item("TrN_PodNazwa1"), ""), " ") - 1)
            Else
                podroz.Imie = ""
            End If
            If InStr(JK_Bibliotekax_4.Module_JK_Funkcje.JK_Null(dTAB.Rows(0).Item("TrN_PodNazwa1"), ""), " ") > 1 Then
                podroz.Nazwisko = Mid(JK_Bibliotekax_4.Module_JK_Funkcje.JK_Null(dTAB.Rows(0).Item("TrN_PodNazwa1"), ""), InStr(JK_Bibliotekax_4.Module_JK_Funkcje.JK_Null(dTAB.Rows(0).Item("TrN_PodNazwa1"), ""), " ") + 1)
            Else
                podroz.Nazwisko = ""
            End If
            ' The passport number is taken from TrN_PodAdres2.
            podroz.NrPaszportu = JK_Bibliotekax_4.Module_JK_Funkcje.JK_Null(dTAB.Rows(0).Item("TrN_PodAdres2"), "")

            rach_lista(0).Podrozny = podroz

            Dim prod_lista As New pl.gov.granica.www.TRachunekListaAsortymentu()
            Dim kat_lista As pl.gov.granica.TLAsortyment() = New pl.gov.granica.TLAsortyment(0) {}

            ' An empty category is sent unless the registry sets a default, which
            ' Form_Granica.Kategoria then converts.
            kat_lista(0) = New pl.gov.granica.TLAsortyment
            If JK_Bibliotekax_4.JK_Rejestry.Rejestr_Odczytaj("Domyslna kategoria dla Granicy", False).ToString.Trim <> "" Then
                kat_lista(0) = Form_Granica.Kategoria(JK_Bibliotekax_4.JK_Rejestry.Rejestr_Odczytaj("Domyslna kategoria dla Granicy", False))
            End If
            prod_lista.Asortyment = kat_lista
            prod_lista.InnyAsortyment = JK_Bibliotekax_4.JK_Rejestry.Rejestr_Odczytaj("Dodatkowa kategoria dla Granicy", False).ToString.Trim

            rach_lista(0).Item = prod_lista

            rach_lista(0).Uwagi = ""
            ' The value is the header's gross total in the document currency.
            rach_lista(0).Wartosc = dTAB.Rows(0).Item("TrN_RazemBruttoWal")


            Dim wystaw As New pl.gov.granica.www.TWystawca
            Dim adr As New pl.gov.granica.www.TAdres

            Dim tabWS As DataTable
            ' Picks rows whose description starts with Pieczątka, plus numbers 1118 and 1101. The
            ' Select maps each Fir_Numer to one address or issuer field. Unlisted numbers are
            ' ignored, and if a number repeats, the last row read wins.
            tabWS = JK_Bibliotekax_4.Module_JK_Tabele.Tabela_Select("*", "CDN.Firma", "(Fir_Opis LIKE N'Pieczątka%') or (Fir_Numer=1118) or (Fir_Numer=1101)", "", False, 0)
            For Each dane_wys As DataRow In tabWS.Rows
                Select Case dane_wys.Item("Fir_Numer")
                    Case 1148
                        adr.Gmina = JK_Bibliotekax_4.Module_JK_Funkcje.JK_Null(dane_wys.Item("Fir_Wartosc"), "")
                    Case 1153
                        adr.KodPocztowy = JK_Bibliotekax_4.Module_JK_Funkcje.JK_Null(dane_wys.Item("Fir_Wartosc"), "")
                    Case 1152
                        adr.Miejscowosc = JK_Bibliotekax_4.Module_JK_Funkcje.JK_Null(dane_wys.Item("Fir_Wartosc"), "")
                    Case 1150
                        adr.NrBudynku = JK_Bibliotekax_4.Module_JK_Funkcje.JK_Null(dane_wys.Item("Fir_Wartosc"), "")
                    Case 1151
                        adr.NrLokalu = JK_Bibliotekax_4.Module_JK_Funkcje.JK_Null(dane_wys.Item("Fir_Wartosc"), "")
                    Case 1154
                        adr.Poczta = JK_Bibliotekax_4.Module_JK_Funkcje.JK_Null(dane_wys.Item("Fir_Wartosc"), "")
                    Case 1147
                        adr.Powiat = JK_Bibliotekax_4.Module_JK_Funkcje.JK_Null(dane_wys.Item("Fir_Wartosc"), "")
                    Case 1149
                        adr.Ulica = JK_Bibliotekax_4.Module_JK_Funkcje.JK_Null(dane_wys.Item("Fir_Wartosc"), "")
                    Case 1146
                        adr.Wojewodztwo = JK_Bibliotekax_4.Module_JK_Funkcje.JK_Null(dane_wys.Item("Fir_Wartosc"), "")
                    Case 1156
                        wystaw.Nazwa = JK_Bibliotekax_4.Module_JK_Funkcje.JK_Null(dane_wys.Item("Fir_Wartosc"), "")
                    Case 1101
                        ' Hyphens and spaces are removed, so "123-456-78-90" becomes "1234567890".
                        wystaw.NIP = JK_Bibliotekax_4.Module_JK_Funkcje.JK_Null(Replace(Replace(dane_wys.Item("Fir_Wartosc"), "-", ""), " ", ""), "")
                    Case 1118
                        wystaw.REGON = JK_Bibliotekax_4.Module_JK_Funkcje.JK_Null(dane_wys.Item("Fir_Wartosc"), "")
                End Select
            Next

            wystaw.Adres = adr
            rach_lista(0).Wystawca = wystaw

            Dim port As New pl.gov.granica.www.ModulSprzedazy()
            ' Explicit credentials replace the Windows identity; both values are trimmed registry
            ' entries.
            port.UseDefaultCredentials = False
            Dim Cred As System.Net.NetworkCredential
            Cred = New System.Net.NetworkCredential(JK_Bibliotekax_4.JK_Rejestry.Rejestr_Odczytaj("Użytkownik", False).ToString.Trim, JK_Bibliotekax_4.JK_Rejestry.Rejestr_Odczytaj("Hasło", False).ToString.Trim)
            port.Credentials = Cred

            Try
                Dim wynik As pl.gov.granica.www.TRachunek()
                wynik = port.PrzekazRachunkowTaxFreeDoPoczekalni(rach_lista)
                ' The result is stored before the log insert, so if the insert throws, the
                ' service's answer is still returned, alongside an error message.
                rach = wynik
                ' Writes the document ID, export flag 1 and the current time as yyyy-MM-dd
                ' HH:mm:ss. For example, dokID 57 gives the values 57, 1 and that timestamp.
                JK_Bibliotekax_4.Module_JK_Tabele.Tabela_Insert("CDN.JK_Granica_TaxFree", "JK_Granica_TaxFree_TrnID, JK_Granica_TaxFree_Eksport, JK_Granica_TaxFree_Data", dokID & ",1,'" & Format(Now, "yyyy-MM-dd HH:mm:ss") & "'", "JK_Granica_TaxFree_ID", "JK_Granica_TaxFree_ID", False, 0)
            Catch ex As Exception
                ' Form_Granica.blad keeps the error for the form, while Komun adds it to the
                ' status log, with the inner message when present.
                Form_Granica.blad = "Eksport z błędami!" & vbCrLf & ex.Message
                If IsNothing(ex.InnerException) Then
                    GenerujDokumenty.Komun("#CEksport z błędami! " & vbCrLf & ex.Message)
                Else
                    GenerujDokumenty.Komun("#CEksport z błędami! " & vbCrLf & ex.Message & vbCrLf & JK_Bibliotekax_4.Module_JK_Funkcje.JK_Nothing(ex.InnerException.Message, ""))
                End If
            End Try

        End If
        Return rach
    End Function

    Public Function Odbierz_Prod(ByVal pom_MM As Integer, ByVal pom_YYYY As Integer) As Object

        Dim _Zwrot As Object = Nothing

        ' The service is called only when Form_Granica.demo is False and the license version
        ' number exceeds 1; otherwise Nothing is returned without any request.
        If Not (Not Form_Granica.demo And JK_Bibliotekax_4.Module_JK_Licencja._Licencja_WersjaNr > 1) Then
        Else
            Dim pot As New pl.gov.granica.www.ModulSprzedazy

            pot.UseDefaultCredentials = False
            Dim Cred As System.Net.NetworkCredential
            Cred = New System.Net.NetworkCredential(JK_Bibliotekax_4.JK_Rejestry.Rejestr_Odczytaj("Użytkownik", False).ToString.Trim, JK_Bibliotekax_4.JK_Rejestry.Rejestr_Odczytaj("Hasło", False).ToString.Trim)
            pot.Credentials = Cred

            Try
                Dim pom As pl.gov.granica.www.TPotwierdzeniaRachunkow()
                ' Month and year are passed through unchanged, e.g. 3 and 2023 for March.
                pom = pot.PobierzPotwierdzenia_MMyyyy(pom_MM, pom_YYYY)
                _Zwrot = pom
            Catch ex As Exception
                Form_Granica.blad = "Import z błędami!" & vbCrLf & ex.Message
                If IsNothing(ex.InnerException) Then
                    GenerujDokumenty.Komun("#CImport z błędami! " & vbCrLf & ex.Message)
                Else
                    GenerujDokumenty.Komun("#CImport z błędami! " & vbCrLf & ex.Message & vbCrLf & JK_Bibliotekax_4.Module_JK_Funkcje.JK_Nothing(ex.InnerException.Message, ""))
                End If
                ' A failed request returns Nothing, the same as when the license check blocks it,
                ' so callers cannot tell the two apart from the result.
                _Zwrot = Nothing
            End Try
        End If
        Return _Zwrot

    End Function

End Module
