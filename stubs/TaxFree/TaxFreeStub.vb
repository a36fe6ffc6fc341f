' Stands in for the Border Guard's TaxFree SOAP service (ModulSprzedazy, SOAP 1.1) on 127.0.0.1: the test and the
' production path each keep their own waiting queue of receipts in memory. /stempel is the border officer's stamp,
' /poczekalnia lists a queue. The production path asks for HTTP Basic credentials (any are accepted): it reads
' the whole request first and answers 401 only then, and keeps the user name with each receipt as Uzytkownik.
Imports System.Globalization
Imports System.Net
Imports System.Text
Imports <xmlns:soap="http://schemas.xmlsoap.org/soap/envelope/">
Imports <xmlns:tf="http://granica.gov.pl/TaxFree">
Imports <xmlns:tz="http://granica.gov.pl/TaxFree/TZ">

Module TaxFreeStub
    ' A receipt is kept as its read fields: path of element names below RachunekTaxFree -> value
    ' (repeated elements joined with ","); the stamp adds the "Stempel/..." fields.
    Private Kolejki As New Dictionary(Of String, List(Of Dictionary(Of String, String))) From {
        {"test", New List(Of Dictionary(Of String, String))}, {"prod", New List(Of Dictionary(Of String, String))}}
    Private Stemple As Integer
    Private Inv As CultureInfo = CultureInfo.InvariantCulture

    Sub Main(args As String())
        Dim l As New HttpListener()
        l.Prefixes.Add("http://127.0.0.1:" & args(0) & "/")
        l.Start()
        Console.WriteLine("TaxFreeStub: http://127.0.0.1:" & args(0) & "/")
        Do
            Dim c = l.GetContext(), q = c.Request.QueryString, kod = 200, typ = "text/plain", odp As String
            Try
                Select Case c.Request.Url.AbsolutePath
                    Case "/TaxFree/Services/ModulSprzedazyTest.php"
                        typ = "text/xml" : odp = Soap(c, Kolejki("test"), kod)
                    Case "/TaxFree/Services/ModulSprzedazy.php"
                        typ = "text/xml" : odp = Soap(c, Kolejki("prod"), kod, True)
                    Case "/stempel"
                        odp = Stempel(Kolejki(q("sciezka")), q)
                        If odp Is Nothing Then kod = 404 : odp = "Brak rachunku " & q("nr") & " w poczekalni"
                    Case "/poczekalnia"
                        odp = String.Concat(Kolejki(q("sciezka")).Select(Function(r) String.Join(vbTab, r.Select(Function(p) p.Key & "=" & p.Value)) & vbLf))
                    Case Else
                        kod = 404 : odp = "Nie ma takiej strony"
                End Select
            Catch ex As Exception
                kod = 400 : odp = ex.Message
            End Try
            Dim b = New UTF8Encoding(False).GetBytes(odp)
            c.Response.StatusCode = kod
            c.Response.ContentType = typ & "; charset=utf-8"
            c.Response.ContentLength64 = b.Length
            c.Response.OutputStream.Write(b, 0, b.Length)
            c.Response.Close()
        Loop
    End Sub

    Function Soap(c As HttpListenerContext, kolejka As List(Of Dictionary(Of String, String)), ByRef kod As Integer, Optional logowanie As Boolean = False) As String
        Dim wynik As XElement, tresc As New IO.MemoryStream, uzytkownik As String = Nothing
        c.Request.InputStream.CopyTo(tresc)
        tresc.Position = 0
        If logowanie Then
            Dim a As String = If(c.Request.Headers("Authorization"), "")
            If Not a.StartsWith("Basic ", StringComparison.OrdinalIgnoreCase) Then
                kod = 401 : c.Response.AddHeader("WWW-Authenticate", "Basic realm=""TaxFree""")
                Return "Brak danych logowania"
            End If
            uzytkownik = Encoding.UTF8.GetString(Convert.FromBase64String(a.Substring(6).Trim())).Split(":"c)(0)
        End If
        Try
            Dim op = XDocument.Load(tresc).<soap:Envelope>.<soap:Body>.Elements().FirstOrDefault()
            If op Is Nothing OrElse op.Name.Namespace <> GetXmlNamespace(tf) Then Throw New Exception("Brak operacji TaxFree w soap:Body")
            Select Case op.Name.LocalName
                Case "PrzekazRachunkowTaxFreeDoPoczekalni"
                    If Not op.<tf:RachunkiTaxFree>.Any Then Throw New Exception("Brak RachunkiTaxFree")
                    Dim rach = op.<tf:RachunkiTaxFree>.<tf:RachunekTaxFree>.ToList(), nowe As New List(Of Dictionary(Of String, String))
                    For Each r In rach
                        Dim d = Pola(r), nr = r.<tz:NrRachunku>.Value
                        If String.IsNullOrWhiteSpace(nr) Then Throw New Exception("RachunekTaxFree bez NrRachunku")
                        For Each n In {"Wartosc", "KodWaluty", "DataWystawienia"}
                            If Not d.ContainsKey(n) OrElse d(n).Trim = "" Then Throw New Exception("Rachunek " & nr & ": brak " & n)
                        Next
                        If Not Decimal.TryParse(d("Wartosc"), NumberStyles.Number, Inv, Nothing) Then Throw New Exception("Rachunek " & nr & ": zła Wartosc")
                        If Not Date.TryParseExact(d("DataWystawienia"), "yyyy-MM-dd", Inv, DateTimeStyles.None, Nothing) Then Throw New Exception("Rachunek " & nr & ": zła DataWystawienia")
                        If kolejka.Concat(nowe).Any(Function(x) x("NrRachunku") = nr) Then Throw New Exception("Rachunek " & nr & " już jest w poczekalni")
                        If uzytkownik IsNot Nothing Then d("Uzytkownik") = uzytkownik
                        nowe.Add(d)
                    Next
                    kolejka.AddRange(nowe)
                    wynik = <tf:PrzekazRachunkowTaxFreeDoPoczekalniResponse>
                                <tf:PrzekazRachunkowTaxFreeDoPoczekalniResult><%= rach %></tf:PrzekazRachunkowTaxFreeDoPoczekalniResult>
                            </tf:PrzekazRachunkowTaxFreeDoPoczekalniResponse>
                Case "PobierzPotwierdzenia_MMyyyy", "PobierzPotwierdzenia_ddMMyyyy"
                    Dim dd = op.<tf:dd>.Value, dzien = CInt(op.<tf:yyyy>.Value).ToString("0000") & "-" & CInt(op.<tf:MM>.Value).ToString("00") &
                        If(dd Is Nothing, "", "-" & CInt(dd).ToString("00"))
                    Dim grupy = From r In kolejka Where Pole(r, "Stempel/DataWyprowadzenia").StartsWith(dzien) Group By NIP = Pole(r, "Wystawca/NIP") Into Group
                    wynik = New XElement(GetXmlNamespace(tf) + (op.Name.LocalName & "Response"), New XElement(GetXmlNamespace(tf) + (op.Name.LocalName & "Result"),
                        From g In grupy Select <tf:Potwierdzenie><tz:NIP><%= g.NIP %></tz:NIP><%= From r In g.Group Select
                            <tz:Rachunek>
                                <tz:NrRachunku><%= r("NrRachunku") %></tz:NrRachunku>
                                <tz:Wartosc><%= r("Wartosc") %></tz:Wartosc>
                                <tz:NrPozycji><%= r("Stempel/NrPozycji") %></tz:NrPozycji>
                                <tz:NrStemplaStaly><%= r("Stempel/NrStemplaStaly") %></tz:NrStemplaStaly>
                                <tz:NrStemplaZmienny><%= r("Stempel/NrStemplaZmienny") %></tz:NrStemplaZmienny>
                                <tz:OCWyprowadzenia><%= r("Stempel/OCWyprowadzenia") %></tz:OCWyprowadzenia>
                                <tz:DataWyprowadzenia><%= r("Stempel/DataWyprowadzenia") %></tz:DataWyprowadzenia>
                                <tz:Status><%= r("Stempel/Status") %></tz:Status>
                            </tz:Rachunek> %></tf:Potwierdzenie>))
                Case Else
                    Throw New Exception("Nieznana operacja " & op.Name.LocalName)
            End Select
        Catch ex As Exception
            kod = 500
            wynik = <soap:Fault><faultcode>soap:Client</faultcode><faultstring><%= ex.Message %></faultstring></soap:Fault>
        End Try
        Return "<?xml version=""1.0"" encoding=""utf-8""?>" & <soap:Envelope><soap:Body><%= wynik %></soap:Body></soap:Envelope>.ToString(SaveOptions.DisableFormatting)
    End Function

    Function Pola(r As XElement) As Dictionary(Of String, String)
        Dim d As New Dictionary(Of String, String)
        For Each e In r.Descendants().Where(Function(x) Not x.HasElements)
            Dim k = String.Join("/", e.AncestorsAndSelf().TakeWhile(Function(x) x IsNot r).Select(Function(x) x.Name.LocalName).Reverse())
            d(k) = If(d.ContainsKey(k), d(k) & ",", "") & e.Value
        Next
        Return d
    End Function

    Function Pole(r As Dictionary(Of String, String), k As String) As String
        Return If(r.ContainsKey(k), r(k), "")
    End Function

    ' The officer stamps receipt nr as taken out at crossing oc on data (default today), status C/U/I (default C).
    Function Stempel(kolejka As List(Of Dictionary(Of String, String)), q As Specialized.NameValueCollection) As String
        Dim r = kolejka.FirstOrDefault(Function(x) x("NrRachunku") = q("nr"))
        If r Is Nothing Then Return Nothing
        Dim data = Date.ParseExact(If(q("data"), Date.Today.ToString("yyyy-MM-dd")), "yyyy-MM-dd", Inv), status = If(q("status"), "C")
        If String.IsNullOrWhiteSpace(q("oc")) Then Throw New Exception("Brak oc (kod przejścia)")
        If Not {"C", "U", "I"}.Contains(status) Then Throw New Exception("Status to C, U albo I")
        Stemple += 1
        r("Stempel/OCWyprowadzenia") = q("oc")
        r("Stempel/DataWyprowadzenia") = data.ToString("yyyy-MM-dd", Inv)
        r("Stempel/NrPozycji") = (kolejka.IndexOf(r) + 1).ToString
        r("Stempel/NrStemplaStaly") = "PL" & q("oc")
        r("Stempel/NrStemplaZmienny") = Stemple.ToString
        r("Stempel/Status") = status
        Return "OK"
    End Function
End Module
