' Test helpers: the stand-ins on free loopback ports, the program's saved parameters, the database,
' the TaxFree queues and the windows that the program opens.
Imports System.Data.SqlClient
Imports System.Net

Public Module Srodowisko
    Public Katalog As String = IO.Path.GetFullPath(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", ".."))
    Public Polaczenie As String
    Public UrlTaxFree As String
    Public Katalog_Log As String
    Private Procesy As New List(Of Process)

    Private Function WolnyPort() As Integer
        Dim l As New Sockets.TcpListener(IPAddress.Loopback, 0)
        l.Start()
        WolnyPort = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
    End Function

    Private Sub Uruchom(exe As String, argumenty As String, port As Integer)
        Procesy.Add(Process.Start(New ProcessStartInfo("mono", """" & IO.Path.Combine(Katalog, exe) & """ " & argumenty) With {.UseShellExecute = False, .RedirectStandardOutput = True}))
        For i As Integer = 1 To 100
            Try
                Using c As New Sockets.TcpClient("127.0.0.1", port)
                End Using
                Exit Sub
            Catch ex As Exception
                Threading.Thread.Sleep(100)
            End Try
        Next
        Throw New Exception("stand-in did not start: " & exe)
    End Sub

    ''' <summary>Fresh stand-ins, database and parameters for each test; the program runs as the demo.</summary>
    Public Sub Przygotuj()
        Sprzataj()
        Dim sql As Integer = WolnyPort(), soap As Integer = WolnyPort()
        Dim plik As String = IO.Path.Combine(IO.Path.GetTempPath(), "optima" & sql & ".db")
        IO.File.Delete(plik)
        Uruchom("stubs/SqlServer/bin/Debug/net48/SqlServerStub.exe", sql & " """ & plik & """", sql)
        Uruchom("stubs/TaxFree/bin/Debug/net48/TaxFreeStub.exe", soap.ToString, soap)
        Polaczenie = "Data Source=127.0.0.1," & sql & ";Initial Catalog=CDN_Firma;User ID=sa;Password=sa"
        Environment.SetEnvironmentVariable("CDN_OPTIMA_POLACZENIE", Polaczenie)
        UrlTaxFree = "http://127.0.0.1:" & soap
        JK_Granica_TaxFree_Opt.My.MySettings.Default("JK_Granica_TaxFree_Opt_pl_gov_granica_ModulSprzedazyTest") = UrlTaxFree & "/TaxFree/Services/ModulSprzedazyTest.php"
        JK_Granica_TaxFree_Opt.My.MySettings.Default("JK_Granica_TaxFree_Opt_pl_gov_granica_www_ModulSprzedazy") = UrlTaxFree & "/TaxFree/Services/ModulSprzedazy.php"
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\JK_Bibliotekax_4\JKGranicaTaxFree.Tests", False)
        Parametr("Serwer_Nazwa", "127.0.0.1," & sql)
        Parametr("Serwer_Baza_Akronim", "CDN_Firma")
        Parametr("Serwer_Login", "sa")
        Parametr("Serwer_Haslo", "sa")
        Katalog_Log = IO.Path.Combine(IO.Path.GetTempPath(), "tflog" & sql)
        IO.Directory.CreateDirectory(Katalog_Log)
        Parametr("Folder plików log wymiany danych", Katalog_Log)
        JK_Bibliotekax_4.Module_JK_Licencja._Czy_Wersja_Demo = True
        JK_Bibliotekax_4.Module_JK_Licencja._Licencja_WersjaNr = 1
        JK_Granica_TaxFree_Opt.Module_OPT.JK_OPT_Nieokreslony = Nothing
        JK_Bibliotekax_4.JK_Module1.DGV_Par_Dodatkowe = New ArrayList
    End Sub

    ''' <summary>Closes every window and stops the stand-ins.</summary>
    Public Sub Sprzataj()
        Obslugi.Clear()
        Zamknij()
        JK_Granica_TaxFree_Opt.My.MyProject.Forms.Form2 = Nothing
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If TypeOf f Is JK_Bibliotekax_4.JK_Form_Status Then
                CType(f, JK_Bibliotekax_4.JK_Form_Status).RTB_Opis.Clear() ' the program keeps its status window
                f.Hide()
            Else
                f.Dispose()
            End If
        Next
        SqlConnection.ClearAllPools()
        Zatrzymaj()
    End Sub

    ''' <summary>Stops the stand-ins, also from the runner's watchdog.</summary>
    Public Sub Zatrzymaj()
        For Each p As Process In Procesy.ToList()
            If Not p.HasExited Then p.Kill()
            p.WaitForExit()
        Next
        Procesy.Clear()
    End Sub

    ' Windows that open modally are answered by the handlers registered here (by the window's type
    ' name or Name), from a timer that keeps ticking inside their message loops.
    Private Obslugi As New Dictionary(Of String, Action(Of Form))
    Private WithEvents Zegar As New Timer With {.Interval = 50, .Enabled = True}

    Public Sub Obsluz(nazwa As String, akcja As Action(Of Form))
        Obslugi(nazwa) = akcja
    End Sub

    Private Sub Zegar_Tick(sender As Object, e As EventArgs) Handles Zegar.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            For Each n As String In {f.GetType().Name, f.Name}
                If f.Visible AndAlso Obslugi.ContainsKey(n) Then Obslugi(n)(f) : Exit For
            Next
        Next
    End Sub

    ''' <summary>Closes the program's message windows (the test-mode warning, the demo notice).</summary>
    Public Sub Bez_Ostrzezenia()
        Obsluz("JK_Komunikat", Sub(f) f.Close())
    End Sub

    ''' <summary>The main window as the program starts it: My.Forms' Form_Granica, shown.</summary>
    Public Function Start() As JK_Granica_TaxFree_Opt.Form_Granica
        Start = JK_Granica_TaxFree_Opt.My.MyProject.Forms.Form_Granica
        Start.Show()
        Application.DoEvents()
    End Function

    ''' <summary>Closes the main window, as the user does before the next start.</summary>
    Public Sub Zamknij()
        For Each g As JK_Granica_TaxFree_Opt.Form_Granica In Application.OpenForms.OfType(Of JK_Granica_TaxFree_Opt.Form_Granica).ToList()
            g.NotifyIcon1.Visible = False ' Mono's tray icon, once it has shown a balloon, fails in its finalizer unless hidden first
        Next
        JK_Granica_TaxFree_Opt.My.MyProject.Forms.Form_Granica = Nothing
    End Sub

    Public Sub Parametr(nazwa As String, wartosc As Object)
        JK_Bibliotekax_4.JK_Rejestry.Rejestr_Zapisz(nazwa, wartosc)
    End Sub

    ''' <summary>A tax-free document in CDN.TraNag with one element in CDN.TraElem; returns its id.</summary>
    Public Function Dokument(nr As String, data As String, Optional bufor As Integer = 0, Optional waluta As Object = "EUR",
                             Optional nazwa As String = "Jan Kowalski", Optional rodzaj As Integer = 345000) As Integer
        Dokument = CInt(Sql("INSERT INTO CDN.TraNag (TrN_NumerPelny, TrN_Rodzaj, TrN_TypDokumentu, TrN_Bufor, TrN_DataDok, TrN_RazemBrutto, TrN_RazemBruttoWal, TrN_Waluta, TrN_PodNazwa1, TrN_PodAdres2) " &
                                "VALUES (@p0, @p1, 345, @p2, @p3, 99.5, 25.25, @p4, @p5, 'AB123456'); SELECT SCOPE_IDENTITY() AS id", nr, rodzaj, bufor, CDate(data), If(waluta, DBNull.Value), If(nazwa, DBNull.Value)).Rows(0)(0))
        Sql("INSERT INTO CDN.TraElem (TrE_TrNId, TrE_WartoscBruttoWal) VALUES (@p0, 25.25)", Dokument)
    End Function

    Public Function Sql(zapytanie As String, ParamArray wartosci() As Object) As DataTable
        Sql = New DataTable
        Using c As New SqlConnection(Polaczenie), k As New SqlCommand(zapytanie, c)
            For i As Integer = 0 To wartosci.Length - 1
                k.Parameters.AddWithValue("@p" & i, wartosci(i))
            Next
            Using a As New SqlDataAdapter(k)
                a.Fill(Sql)
            End Using
        End Using
    End Function

    ''' <summary>The receipts in the TaxFree stand-in's queue ("test" or "prod"), field name to value.</summary>
    Public Function Kolejka(sciezka As String) As List(Of Dictionary(Of String, String))
        Using w As New WebClient With {.Encoding = Text.Encoding.UTF8}
            Return w.DownloadString(UrlTaxFree & "/poczekalnia?sciezka=" & sciezka).Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).Select(
                Function(l) l.Split(vbTab(0)).ToDictionary(Function(p) p.Split("="c)(0), Function(p) p.Substring(p.IndexOf("="c) + 1))).ToList()
        End Using
    End Function

    ''' <summary>The border officer stamps a queued receipt.</summary>
    Public Sub Stempel(sciezka As String, nr As String, oc As String, data As String)
        Using w As New WebClient
            w.DownloadString(UrlTaxFree & "/stempel?sciezka=" & sciezka & "&nr=" & Uri.EscapeDataString(nr) & "&oc=" & oc & "&data=" & data)
        End Using
    End Sub

    ''' <summary>The text of the status window(s).</summary>
    Public Function Status() As String
        Return String.Concat(Application.OpenForms.OfType(Of JK_Bibliotekax_4.JK_Form_Status).Select(Function(f) f.RTB_Opis.Text))
    End Function

    ''' <summary>Calls a handler or method that the program keeps private, as its event would.</summary>
    Public Function Wywolaj(obiekt As Object, typ As Type, nazwa As String, ParamArray argumenty() As Object) As Object
        Return typ.GetMethod(nazwa, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Public Or Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Static).Invoke(obiekt, argumenty)
    End Function

    ''' <summary>A click in column 1 (the tick) of the export grid's row.</summary>
    Public Sub Zaznacz(g As JK_Granica_TaxFree_Opt.Form_Granica, wiersz As Integer)
        Wywolaj(g, g.GetType(), "DGV_Dok_Eksport_CellClick", g.DGV_Dok_Eksport, New DataGridViewCellEventArgs(1, wiersz))
    End Sub

    Public Sub Sprawdz(warunek As Boolean, opis As String)
        If Not warunek Then Throw New Exception("expected: " & opis)
    End Sub

    Public Sub Rowne(oczekiwane As Object, faktyczne As Object, opis As String)
        If Not Object.Equals(oczekiwane, faktyczne) Then Throw New Exception(opis & ": expected <" & If(oczekiwane, "Nothing").ToString & "> but was <" & If(faktyczne, "Nothing").ToString & ">")
    End Sub
End Module
