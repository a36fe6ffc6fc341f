' Jobs 1 and 2: the start and the options window.
Imports JK_Granica_TaxFree_Opt

Public Class Testy_Start
    ''' <summary>
    ''' The first start shows the test-mode warning and puts the mode and the demo licence in the
    ''' title. It opens on March 2012 with an interval of 3600 seconds.
    ''' </summary>
    Public Sub Test_Pierwszy_i_drugi_start()
        Dokument("TF/1/2026", "2026-01-05")
        Dim ostrzezenie As Boolean = False
        Obsluz("JK_Komunikat", Sub(f)
                                   ostrzezenie = True
                                   f.Close()
                               End Sub)
        Dim g As Form_Granica = Start()
        Sprawdz(ostrzezenie, "the test-mode warning window")
        Sprawdz(g.Text.Contains("tryb testowy") AndAlso g.Text.Contains("DEMO"), "mode and licence in the title: " & g.Text)
        Sprawdz(g.BackgroundImage IsNot Nothing, "the red background")
        Rowne(3D, g.NumericUpDown_MM.Value, "month")
        Rowne(2012D, g.NumericUpDown_YYYY.Value, "year")
        Rowne(3600D, g.NumericUpDown1.Value, "interval")
        Rowne(1, g.DGV_Dok_Eksport.Rows.Count, "export grid rows")
        ' A row added between the two starts must still be there after the second one, so the
        ' second start is expected not to clear or recreate CDN.JK_Granica_TaxFree.
        Sql("INSERT INTO CDN.JK_Granica_TaxFree (JK_Granica_TaxFree_TrnID, JK_Granica_TaxFree_Eksport) VALUES (77, 0)")
        Zamknij()
        Start()
        Rowne(1, Sql("SELECT * FROM CDN.JK_Granica_TaxFree").Rows.Count, "rows kept by the second start")
    End Sub

    Public Sub Test_Okno_w_projektowanej_skali()
        Bez_Ostrzezenia()
        Dim g As Form_Granica = Start()
        ' At 6 × 13 the form keeps its designed scale, so the row heights below can be compared as
        ' plain numbers.
        Rowne(New SizeF(6, 13), g.CurrentAutoScaleDimensions, "the default font under fonts.conf measures as designed")
        Dim t As TableLayoutPanel = g.TableLayoutPanel1, w As Integer() = t.GetRowHeights()
        Rowne("95 230", w(0) & " " & w(1), "the fixed and the grids' rows")
        ' The third row gets what is left. In a client area 400 high it would be 400 − 95 − 230 −
        ' 4 = 71.
        Rowne(t.ClientSize.Height - 95 - 230 - 4, w(2), "the buttons' row takes the rest, as in .NET")
    End Sub

    Public Sub Test_Opcje_zapisuja_parametr()
        ' Moving the export start date to 2026-02-01 drops the January TF/1/2026 and keeps the
        ' March TF/2/2026 after a refresh.
        Dokument("TF/1/2026", "2026-01-05")
        Dokument("TF/2/2026", "2026-03-05")
        Parametr("Tryb testowy <Tak/Nie>", "Nie")
        Dim g As Form_Granica = Start()
        Rowne(2, g.DGV_Dok_Eksport.Rows.Count, "rows before")
        ' The handler finds the option by its name in column 0, checks the 2014-01-01 default in
        ' column 1 and saves the new date.
        Obsluz("Form_Opcje", Sub(f)
                                 Dim o As JK_Bibliotekax_4.Form_Opcje = f
                                 Dim r As DataGridViewRow = o.DGV.Rows.Cast(Of DataGridViewRow).First(Function(x) x.Cells(0).Value = "Eksportuj TaxFree od dnia <rrrr-mm-dd>")
                                 Rowne("2014-01-01", r.Cells(1).Value, "the default shown")
                                 r.Cells(1).Value = "2026-02-01"
                                 o.Button_Zapisz.PerformClick()
                             End Sub)
        g._Form_Opcje.PerformClick()
        g.Button_Odswiez.PerformClick()
        Rowne(1, g.DGV_Dok_Eksport.Rows.Count, "rows from the saved start date")
        Rowne("TF/2/2026", g.DGV_Dok_Eksport.Rows(0).Cells("DGV_Dokument").Value, "the later document")
    End Sub
End Class
