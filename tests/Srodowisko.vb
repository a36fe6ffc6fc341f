' Test helpers: the stand-ins on free loopback ports, the program's saved parameters, the database,
' and the windows that the program opens.
Imports System.Data.SqlClient
Imports System.Net

Public Module Srodowisko
    Public Katalog As String = IO.Path.GetFullPath(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", ".."))
    Public Polaczenie As String
    Public UrlTaxFree As String
    Private Procesy As New List(Of Process)

    Private Function WolnyPort() As Integer
        Dim l As New Sockets.TcpListener(IPAddress.Loopback, 0)
        l.Start()
        WolnyPort = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
    End Function

    Private Sub Uruchom(exe As String, argumenty As String, port As Integer)
        Dim p As Process = Process.Start(New ProcessStartInfo("mono", """" & IO.Path.Combine(Katalog, exe) & """ " & argumenty) With {.UseShellExecute = False})
        Procesy.Add(p)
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

    ''' <summary>Fresh stand-ins, database and parameters for each test.</summary>
    Public Sub Przygotuj()
        Sprzataj()
        Dim sql As Integer = WolnyPort(), soap As Integer = WolnyPort()
        Dim plik As String = IO.Path.GetTempFileName()
        IO.File.Delete(plik)
        Uruchom("stubs/SqlServer/bin/Debug/net48/SqlServerStub.exe", sql & " """ & plik & """", sql)
        Uruchom("stubs/TaxFree/bin/Debug/net48/TaxFreeStub.exe", soap.ToString, soap)
        Polaczenie = "Data Source=127.0.0.1," & sql & ";Initial Catalog=CDN_Firma;User ID=sa;Password=sa"
        Environment.SetEnvironmentVariable("CDN_OPTIMA_POLACZENIE", Polaczenie)
        UrlTaxFree = "http://127.0.0.1:" & soap
        JK_Granica_TaxFree_Opt.My.MySettings.Default("JK_Granica_TaxFree_Opt_pl_gov_granica_ModulSprzedazyTest") = UrlTaxFree & "/TaxFree/Services/ModulSprzedazyTest.php"
        JK_Granica_TaxFree_Opt.My.MySettings.Default("JK_Granica_TaxFree_Opt_pl_gov_granica_www_ModulSprzedazy") = UrlTaxFree & "/TaxFree/Services/ModulSprzedazy.php"
        Microsoft.Win32.Registry.CurrentUser.DeleteSubKeyTree("Software\JK_Bibliotekax_4\JKGranicaTaxFree.Tests", False)
        JK_Bibliotekax_4.JK_Rejestry.Rejestr_Zapisz("Serwer_Nazwa", "127.0.0.1," & sql)
        JK_Bibliotekax_4.JK_Rejestry.Rejestr_Zapisz("Serwer_Baza_Akronim", "CDN_Firma")
        JK_Bibliotekax_4.JK_Rejestry.Rejestr_Zapisz("Serwer_Login", "sa")
        JK_Bibliotekax_4.JK_Rejestry.Rejestr_Zapisz("Serwer_Haslo", "sa")
        JK_Bibliotekax_4.Module_JK_Licencja._Czy_Wersja_Demo = True
        JK_Bibliotekax_4.Module_JK_Licencja._Licencja_WersjaNr = 1
    End Sub

    ''' <summary>Closes every window and stops the stand-ins.</summary>
    Public Sub Sprzataj()
        Obslugi.Clear()
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            f.Dispose()
        Next
        JK_Granica_TaxFree_Opt.My.MyProject.Forms.Form_Granica = Nothing
        JK_Granica_TaxFree_Opt.My.MyProject.Forms.Form2 = Nothing
        SqlConnection.ClearAllPools()
        For Each p As Process In Procesy
            If Not p.HasExited Then p.Kill()
            p.WaitForExit()
        Next
        Procesy.Clear()
    End Sub

    Public Function Sql(zapytanie As String) As DataTable
        Sql = New DataTable
        Using c As New SqlConnection(Polaczenie)
            Using a As New SqlDataAdapter(zapytanie, c)
                a.Fill(Sql)
            End Using
        End Using
    End Function

    Public Function Http(sciezka As String) As String
        Using w As New WebClient With {.Encoding = Text.Encoding.UTF8}
            Return w.DownloadString(UrlTaxFree & sciezka)
        End Using
    End Function

    ' Windows that open modally are answered by the handlers registered here, from a timer that
    ' keeps ticking inside their message loops.
    Private Obslugi As New Dictionary(Of Type, Action(Of Form))
    Private WithEvents Zegar As New Timer With {.Interval = 50, .Enabled = True}

    Public Sub Obsluz(Of T As Form)(akcja As Action(Of T))
        Obslugi(GetType(T)) = Sub(f) akcja(CType(f, T))
    End Sub

    Private Sub Zegar_Tick(sender As Object, e As EventArgs) Handles Zegar.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If f.Visible AndAlso Obslugi.ContainsKey(f.GetType()) Then Obslugi(f.GetType())(f)
        Next
    End Sub

    ''' <summary>The main window as the program starts it: My.Forms' Form_Granica, shown.</summary>
    Public Function Start() As JK_Granica_TaxFree_Opt.Form_Granica
        Start = JK_Granica_TaxFree_Opt.My.MyProject.Forms.Form_Granica
        Start.Show()
        Application.DoEvents()
    End Function
End Module
