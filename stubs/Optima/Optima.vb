' Stand-in for the Optima ERP's automation objects (CDNBase, OP_KASBOLib, CDNPrac): only what the
' import calls, working on the company database stand-in (PostgreSQL) through Npgsql.
Imports Npgsql

Namespace CDNBase

    ''' <summary>The Optima application: one login at a time for the process.</summary>
    Public Class Application
        Private Shared _Login As Login

        ''' <summary>Logs in to the company database given by its connection; fails when it cannot be reached.</summary>
        Public Function Login(Firma As String) As Login
            Using Polaczenie As New NpgsqlConnection(Firma)
                Polaczenie.Open()
            End Using
            _Login = New Login With {.Firma = Firma}
            Return _Login
        End Function

        ''' <summary>Ends the current login.</summary>
        Public Sub UnlockApp()
            If _Login IsNot Nothing Then _Login.Firma = Nothing
            _Login = Nothing
        End Sub
    End Class

    Public Class Login
        Friend Firma As String

        Public Function CreateSession() As AdoSession
            If Firma Is Nothing Then Throw New InvalidOperationException("Brak zalogowania do Optimy.")
            Return New AdoSession With {.Firma = Firma}
        End Function
    End Class

    Public Class AdoSession
        Friend Firma As String
        Friend ReadOnly Nowe As New List(Of OP_KASBOLib.ZapisKB)

        Public Function CreateObject(ProgId As String) As Object
            Select Case ProgId.ToUpper
                Case "CDN.ZAPISYKB" : Return New OP_KASBOLib.ZapisyKB With {.Sesja = Me}
                Case "CDN.RACHUNKI" : Return New Kolekcja(Me, "CDN.BnkRachunki", "BRa_BRaID")
                Case "CDN.RAPORTYKB" : Return New Kolekcja(Me, "CDN.BnkRaporty", "BRp_BRpID")
                Case "CDN.DEFINICJEDOKUMENTOW" : Return New Kolekcja(Me, "CDN.DokDefinicje", "DDf_DDfID")
                Case "CDN.KONTRAHENCI" : Return New Kolekcja(Me, "CDN.Kontrahenci", "Knt_KntID")
                Case "CDN.PRACOWNICY" : Return New CDNPrac.Pracownicy(Me)
            End Select
            Throw New ArgumentException("Nieznany obiekt Optimy: " & ProgId)
        End Function

        ''' <summary>Stores the session's new entries and numbers them.</summary>
        Public Sub Save()
            For Each Zapis In Nowe
                Zapis.Numerator.NumerPelny = Wykonaj("INSERT INTO CDN.BnkZapisy (BZp_BRaID, BZp_BRpID, BZp_DDfID, BZp_PodmiotTyp, BZp_PodmiotID, BZp_Nazwa1, BZp_Nazwa2, BZp_Nazwa3, BZp_Opis, BZp_DataDok, BZp_Kwota, BZp_Kierunek, BZp_NumerPelny) " &
                    "VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6, @p7, @p8, @p9, @p10, @p11, @p12 || '/' || (SELECT COUNT(*) + 1 FROM CDN.BnkZapisy WHERE BZp_DDfID = @p2)) RETURNING BZp_NumerPelny",
                    Zapis.Rachunek.ID, Zapis.RaportKB.ID, Zapis.DefinicjaDokumentu.ID, Zapis.PodTypZrodla, Zapis.Podmiot.ID, Zapis.Nazwa1, Zapis.Nazwa2, Zapis.Nazwa3, Zapis.Opis, Zapis.DataDok, Zapis.Kwota, Zapis.Kierunek, Zapis.DefinicjaDokumentu.Wiersz("DDf_Symbol")).Rows(0)(0)
            Next
            Nowe.Clear()
        End Sub

        Friend Function Wykonaj(Sql As String, ParamArray Wartosci() As Object) As DataTable
            Dim Tabela As New DataTable
            Using Polaczenie As New NpgsqlConnection(Firma), Polecenie As New NpgsqlCommand(Sql, Polaczenie)
                For i = 0 To Wartosci.Length - 1
                    Polecenie.Parameters.AddWithValue("p" & i, If(Wartosci(i), DBNull.Value))
                Next
                Polaczenie.Open()
                Using Czytnik = Polecenie.ExecuteReader()
                    Tabela.Load(Czytnik)
                End Using
            End Using
            Return Tabela
        End Function
    End Class

    ''' <summary>One row of a table, known by its ID.</summary>
    Public Class Obiekt
        Public ReadOnly ID As Integer
        Friend ReadOnly Wiersz As DataRow

        Friend Sub New(Wiersz As DataRow, Klucz As String)
            Me.Wiersz = Wiersz
            ID = Wiersz(Klucz)
        End Sub
    End Class

    ''' <summary>A table's rows, picked by a filter written in SQL.</summary>
    Public Class Kolekcja
        Private ReadOnly Sesja As AdoSession, Tabela As String, Klucz As String, Nowy As Func(Of DataRow, Obiekt), Warunek As String, Wartosc As Object

        Friend Sub New(Sesja As AdoSession, Tabela As String, Klucz As String, Optional Nowy As Func(Of DataRow, Obiekt) = Nothing, Optional Warunek As String = "TRUE", Optional Wartosc As Object = Nothing)
            Me.Sesja = Sesja : Me.Tabela = Tabela : Me.Klucz = Klucz : Me.Warunek = Warunek : Me.Wartosc = Wartosc
            Me.Nowy = If(Nowy, Function(Wiersz) New Obiekt(Wiersz, Klucz))
        End Sub

        ''' <summary>The row that the filter selects; an error when there is none.</summary>
        Public Function Item(Filtr As String) As Obiekt
            Dim Wynik = Sesja.Wykonaj("SELECT * FROM " & Tabela & " WHERE " & Warunek & " AND (" & Filtr & ")", If(Wartosc Is Nothing, {}, {Wartosc}))
            If Wynik.Rows.Count = 0 Then Throw New KeyNotFoundException("Brak obiektu w " & Tabela & " dla warunku: " & Filtr)
            Return Nowy(Wynik.Rows(0))
        End Function
    End Class

End Namespace

Namespace OP_KASBOLib

    Public Class ZapisyKB
        Friend Sesja As CDNBase.AdoSession

        Public Function AddNew() As ZapisKB
            AddNew = New ZapisKB
            Sesja.Nowe.Add(AddNew)
        End Function
    End Class

    Public Class NumeratorClass
        Public NumerPelny As String = ""
    End Class

    ''' <summary>A cash/bank entry; stored by its session's Save.</summary>
    Public Class ZapisKB
        Public ReadOnly Numerator As New NumeratorClass
        Public Rachunek, RaportKB, DefinicjaDokumentu, Podmiot As CDNBase.Obiekt
        Public PodTypZrodla, Kierunek As Integer
        Public Nazwa1, Nazwa2, Nazwa3, Opis As String
        Public DataDok As Date
        Public Kwota As Decimal
    End Class

End Namespace

Namespace CDNPrac

    Public Class Pracownicy
        Inherits CDNBase.Kolekcja

        Friend Sub New(Sesja As CDNBase.AdoSession)
            MyBase.New(Sesja, "CDN.PracKod", "Pra_PraID", Function(Wiersz) New PracownikClass(Sesja, Wiersz))
        End Sub
    End Class

    Public Class PracownikClass
        Inherits CDNBase.Obiekt
        ''' <summary>The employee's employments.</summary>
        Public ReadOnly Historia As CDNBase.Kolekcja

        Friend Sub New(Sesja As CDNBase.AdoSession, Wiersz As DataRow)
            MyBase.New(Wiersz, "Pra_PraID")
            Historia = New CDNBase.Kolekcja(Sesja, "CDN.PracEtaty", "PRE_PreID", Function(Etat) New HistoriaClass(Etat), "PRE_PraID = @p0", ID)
        End Sub
    End Class

    Public Class HistoriaClass
        Inherits CDNBase.Obiekt

        Friend Sub New(Wiersz As DataRow)
            MyBase.New(Wiersz, "PRE_PreID")
        End Sub
    End Class

End Namespace
