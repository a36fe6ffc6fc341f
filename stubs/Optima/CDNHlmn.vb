' Stand-in for Optima's CDNHlmn COM library: trade documents (CDN.TraNag) and customers
' (CDN.Kontrahenci). Changes are written by the session's Save().
Imports System.Data.SqlClient

Namespace CDNHlmn

    ' One table row: column values as read, plus the columns changed since.
    Public MustInherit Class Rekord
        Friend Tabela, KolId As String
        Friend Pola As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        Friend Zmienione As New List(Of String)
        Friend Nowy As Boolean

        Friend Function Pole(k As String) As Object
            Dim v As Object = Nothing
            If Pola.TryGetValue(k, v) AndAlso IsDBNull(v) Then v = Nothing
            Return v
        End Function

        Friend Sub Ustaw(k As String, v As Object)
            Pola(k) = v
            If Not Zmienione.Contains(k) Then Zmienione.Add(k)
        End Sub

        Friend Sub Zapisz(cn As SqlConnection)
            If Zmienione.Count = 0 Then Exit Sub
            Using cmd As New SqlCommand("", cn)
                For i = 0 To Zmienione.Count - 1
                    cmd.Parameters.AddWithValue("@p" & i, If(Pola(Zmienione(i)), DBNull.Value))
                Next
                If Nowy Then
                    cmd.CommandText = "INSERT INTO " & Tabela & " (" & String.Join(", ", Zmienione) & ") VALUES (" &
                        String.Join(", ", Zmienione.Select(Function(k, i) "@p" & i)) & "); SELECT SCOPE_IDENTITY()"
                    Pola(KolId) = cmd.ExecuteScalar()
                Else
                    cmd.CommandText = "UPDATE " & Tabela & " SET " & String.Join(", ", Zmienione.Select(Function(k, i) k & " = @p" & i)) & " WHERE " & KolId & " = @id"
                    cmd.Parameters.AddWithValue("@id", Pola(KolId))
                    cmd.ExecuteNonQuery()
                End If
            End Using
            Zmienione.Clear()
            Nowy = False
        End Sub
    End Class

    Public Interface IDokumentHaMag
        ReadOnly Property NumerPelny As String
        Property Bufor As Integer
        Property TaxFreePotwierdzony As Integer
        Property DataPtwTaxFree As Date
    End Interface

    Public Class DokumentHaMag
        Inherits Rekord
        Implements IDokumentHaMag

        Friend Sub New()
            Tabela = "CDN.TraNag" : KolId = "TrN_TrNID"
        End Sub
        Public ReadOnly Property NumerPelny As String Implements IDokumentHaMag.NumerPelny
            Get
                Return Pole("TrN_NumerPelny")
            End Get
        End Property
        Public Property Bufor As Integer Implements IDokumentHaMag.Bufor
            Get
                Return CInt(Pole("TrN_Bufor"))
            End Get
            Set(v As Integer)
                Ustaw("TrN_Bufor", v)
            End Set
        End Property
        Public Property TaxFreePotwierdzony As Integer Implements IDokumentHaMag.TaxFreePotwierdzony
            Get
                Return CInt(Pole("TrN_TaxFreePotwierdzony"))
            End Get
            Set(v As Integer)
                Ustaw("TrN_TaxFreePotwierdzony", v)
            End Set
        End Property
        Public Property DataPtwTaxFree As Date Implements IDokumentHaMag.DataPtwTaxFree
            Get
                Return CDate(Pole("TrN_DataPtwTaxFree"))
            End Get
            Set(v As Date)
                Ustaw("TrN_DataPtwTaxFree", v)
            End Set
        End Property
    End Class

    Public Class DokumentyHaMag
        Private ReadOnly Sesja As CDNBase.Sesja
        Friend Sub New(s As CDNBase.Sesja)
            Sesja = s
        End Sub
        Default Public ReadOnly Property Item(Filtr As String) As IDokumentHaMag
            Get
                Return Sesja.Wczytaj(New DokumentHaMag, Filtr)
            End Get
        End Property
    End Class

    Public Class Kontrahenci
        Private ReadOnly Sesja As CDNBase.Sesja
        Friend Sub New(s As CDNBase.Sesja)
            Sesja = s
        End Sub
        Default Public ReadOnly Property Item(Filtr As String) As Object
            Get
                Return Sesja.Wczytaj(New Kontrahent, Filtr)
            End Get
        End Property
        Public Function addNew() As Object
            Dim k As New Kontrahent With {.Nowy = True}
            Sesja.Obiekty.Add(k)
            Return k
        End Function
    End Class

    Public Class Kontrahent
        Inherits Rekord
        Public ReadOnly Adres As New Adres(Me)
        Public ReadOnly NumerNIP As New NumerNIP

        Friend Sub New()
            Tabela = "CDN.Kontrahenci" : KolId = "Knt_KntId"
        End Sub
        Public Property Akronim As String
            Get
                Return Pole("Knt_Kod")
            End Get
            Set(v As String)
                Ustaw("Knt_Kod", v)
            End Set
        End Property
        Public Property NipE As String
            Get
                Return Pole("Knt_NipE")
            End Get
            Set(v As String)
                Ustaw("Knt_NipE", v)
            End Set
        End Property
        Public Property Finalny As Integer
            Get
                Return CInt(Pole("Knt_Finalny"))
            End Get
            Set(v As Integer)
                Ustaw("Knt_Finalny", v)
            End Set
        End Property
        Public Property Nazwa1 As String
            Get
                Return Pole("Knt_Nazwa1")
            End Get
            Set(v As String)
                Ustaw("Knt_Nazwa1", v)
            End Set
        End Property
        Public Property Nazwa2 As String
            Get
                Return Pole("Knt_Nazwa2")
            End Get
            Set(v As String)
                Ustaw("Knt_Nazwa2", v)
            End Set
        End Property
        Public Property Nazwa3 As String
            Get
                Return Pole("Knt_Nazwa3")
            End Get
            Set(v As String)
                Ustaw("Knt_Nazwa3", v)
            End Set
        End Property
    End Class

    ' The customer's address; its fields are columns of the customer's own row.
    Public Class Adres
        Private ReadOnly K As Kontrahent
        Friend Sub New(k As Kontrahent)
            Me.K = k
        End Sub
        Public Property Dodatkowe As String
            Get
                Return K.Pole("Knt_Dodatkowe")
            End Get
            Set(v As String)
                K.Ustaw("Knt_Dodatkowe", v)
            End Set
        End Property
        Public Property Ulica As String
            Get
                Return K.Pole("Knt_Ulica")
            End Get
            Set(v As String)
                K.Ustaw("Knt_Ulica", v)
            End Set
        End Property
        Public Property KodPocztowyZKreska As String
            Get
                Return K.Pole("Knt_KodPocztowy")
            End Get
            Set(v As String)
                K.Ustaw("Knt_KodPocztowy", v)
            End Set
        End Property
        Public Property Miasto As String
            Get
                Return K.Pole("Knt_Miasto")
            End Get
            Set(v As String)
                K.Ustaw("Knt_Miasto", v)
            End Set
        End Property
    End Class

    Public Class NumerNIP
        ' Polish NIP: 10 digits, weighted sum of the first 9 mod 11 equals the 10th (10 never valid).
        ' Returns 1 for a valid number, 0 otherwise.
        Public Function SprawdzNIP(Prefiks As String, Nip As String) As Integer
            If Nip Is Nothing OrElse Nip.Length <> 10 OrElse Not Nip.All(Function(c) c >= "0"c AndAlso c <= "9"c) Then Return 0
            Dim w() As Integer = {6, 5, 7, 2, 3, 4, 5, 6, 7}, s As Integer = 0
            For i = 0 To 8
                s += w(i) * (AscW(Nip(i)) - 48)
            Next
            Return If(s Mod 11 = AscW(Nip(9)) - 48, 1, 0)
        End Function
    End Class

End Namespace
