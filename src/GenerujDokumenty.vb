' Confirms tax-free documents in Optima from the rows of the import grid on Form_Granica.
' Generuj_Dokumenty logs in automatically and runs Potwierdz_TF. For each grid row, Potwierdz_TF
' looks up the document by its full number, marks it confirmed with the row's date and saves the
' session. Every problem is reported through Komun to the status form rather than stopping the
' loop. Logout runs after the Try block, so it follows a caught failure too.
Imports CDNBase  'Podstawowa biblioteka systemu
Imports CDNHlmn  'Biblioteka Optimy/HAPI
Imports JK_Bibliotekax_4.Module_JK_Funkcje
Imports JK_Bibliotekax_4.Module_JK_Licencja
Imports JK_Bibliotekax_4.Module_JK_Tabele
Imports JK_Bibliotekax_4.Module_Form_Status

Module GenerujDokumenty

    ''' <summary>
    ''' Set to True when Generuj_Dokumenty catches an exception; nothing in this module sets it
    ''' back.
    ''' </summary>
    Public GenerujDokumenty_BLAD As Boolean = False

    ''' <summary>
    ''' Collection created anew on each Potwierdz_TF run and indexed with a filter string to fetch
    ''' single documents.
    ''' </summary>
    Private Dokumenty As CDNHlmn.DokumentyHaMag  'W tym obiekcie są przechowywane dane dokumentów do wystawienia

    Public Form_Status As New JK_Bibliotekax_4.JK_Form_Status

    Private Sub Potwierdz_TF()
        Dim _Czy_DEMO As Boolean = _Czy_Wersja_Demo

        If _Czy_DEMO Then
            JK_Czy_Demo()
            Exit Sub
        End If

        ' Kept so the status bar text can be restored once all rows are processed.
        Dim Status_Przed As String = Form_Granica.TSL_Status.Text
        Form_Granica.Refresh()
        Form_Granica.TSL_Status.Text = "Potwierdzanie TF..."
        ' The grid is hidden while processing, and Label_TF shows the number currently handled.
        Form_Granica.DGV_Dok_Import.Visible = False
        Form_Granica.Label_TF.Visible = True
        Form_Granica.Label_TF.Text = "pobieranie listy TF ..."
        Form_Granica.Label_ParOpis.Visible = True
        Form_Granica.Refresh()
        Dokumenty = JK_OPT_Sesja.CreateObject("CDN.DokumentyHaMag", Nothing)

        For Each wiersz As DataGridViewRow In Form_Granica.DGV_Dok_Import.Rows

            Form_Granica.TSL_Status.Text = "Potwierdzanie TF: " & wiersz.Cells("DataGridViewTextBox_Import_NumerPemny").Value
            Form_Granica.Label_TF.Text = wiersz.Cells("DataGridViewTextBox_Import_NumerPemny").Value
            Form_Granica.Label_TF.Refresh()

            Try
                'Próbuje odczytac potwierdzenie
                Dim Dokument_obj As CDNHlmn.IDokumentHaMag = Nothing
                ' A failed lookup is swallowed here, so Dokument_obj stays Nothing and the row is
                ' reported below as missing from Optima.
                Try
                    ' When the registry option reads TAK, any buffer state except -1 matches;
                    ' otherwise only Bufor = 0. Apostrophes in the number are doubled, so O'1
                    ' becomes 'O''1'.
                    Dokument_obj = Dokumenty(
                            "TrN_TypDokumentu=345 " &
                            IIf(JK_Bibliotekax_4.JK_Rejestry.Rejestr_Odczytaj("Czy zatwierdzac TF w buforze podczas pobierania potwierdzenia <Tak/Nie>", False).ToString.ToUpper.Trim = "TAK",
                                " and TrN_Bufor <> -1 ",
                                " and TrN_Bufor = 0 ") &
                            " and Trn_NumerPelny = '" & wiersz.Cells("DataGridViewTextBox_Import_NumerPemny").Value.ToString.Trim.Replace("'", "''") & "'")

                Catch ex As Exception
                End Try

                If Not IsNothing(Dokument_obj) Then
                    ' Only documents not yet confirmed are changed; already confirmed ones produce
                    ' a message and stay untouched.
                    If Dokument_obj.TaxFreePotwierdzony = 0 Then
                        Form_Granica.Label_TF.Text = Dokument_obj.NumerPelny
                        Form_Granica.Label_TF.Refresh()
                        ' Bufor is set to 0 before the confirmation flags, so a document matched
                        ' in the buffer is saved as unbuffered.
                        Dokument_obj.Bufor = 0 'Odblokowanie dokumentu
                        Dokument_obj.TaxFreePotwierdzony = 1
                        Dokument_obj.DataPtwTaxFree = wiersz.Cells("DataGridViewTextBoxColumn_DataPotw").Value
                        ' Saving per row keeps earlier confirmations even if a later row throws.
                        JK_OPT_Sesja.Save()
                    Else
                        Komun("#PBłąd potwierdzania TF : " & wiersz.Cells("DataGridViewTextBox_Import_NumerPemny").Value & " - dokument był już potwierdzony!")
                        Form_Status.Select()
                    End If
                Else
                    Komun("#CBłąd potwierdzania TF : " & wiersz.Cells("DataGridViewTextBox_Import_NumerPemny").Value & " - Brak takiego dokumentu w Optimie!")
                    Form_Status.Select()
                End If

            Catch ex As Exception
                Komun("#CBłąd potwierdzania TF : " & wiersz.Cells("DataGridViewTextBox_Import_NumerPemny").Value & vbCrLf & vbCrLf & ex.Message & vbCrLf & vbCrLf & ex.StackTrace)
                Form_Status.Select()
            End Try
        Next

        Form_Granica.Label_TF.Visible = False
        Form_Granica.Label_TF.Text = ""
        Form_Granica.Label_ParOpis.Visible = False
        Form_Granica.DGV_Dok_Import.Visible = True


        ' Resets the countdown to the timer interval in seconds, e.g. an Interval of 30000 gives
        ' 30.
        Form_Granica.__czas = Form_Granica.Timer1.Interval / 1000
        Form_Granica.Refresh()

        Form_Granica.TSL_Status.Text = Status_Przed
    End Sub

    Public Sub Generuj_Dokumenty()

        Try
            ' Potwierdz_TF runs only when automatic login succeeds.
            If JK_CDN_LogowanieAutomatyczne("KB;HA", Nothing) Then
                Potwierdz_TF()
            End If
        Catch ex As Exception
            GenerujDokumenty_BLAD = True
            ' The inner exception's message is preferred when one exists.
            If Not IsNothing(ex.InnerException) Then
                Komun("#CBłąd: " & ex.InnerException.Message)
            Else
                Komun("#CBłąd: " & ex.Message)
            End If
        End Try

        Wylogowanie()
    End Sub

    Public Sub Komun(_opis As String)
        Form_Status_Dodaj_Opis(_opis, False, "")
    End Sub

End Module
