' Stand-in for the maker's library JK_Bibliotekax_4, which is not to be had: only the members that
' the program calls, written from their callers. The company database is the PostgreSQL stand-in.
Imports Npgsql

''' <summary>The base form: a status strip at the top and at the bottom, with the status label.</summary>
Public Class Form_Pusta
    Inherits Form
    Public SS_Gorny As New StatusStrip With {.Dock = DockStyle.Top}
    Public SS_Dolny As New StatusStrip With {.Dock = DockStyle.Bottom}
    Public TSL_Status As New ToolStripStatusLabel
    Public _Form_Opcje As New Label With {.AutoSize = True}

    Public Sub New()
        SS_Dolny.Items.Add(TSL_Status)
        Controls.AddRange({SS_Gorny, SS_Dolny, _Form_Opcje})
    End Sub
End Class

''' <summary>The small "working" window shown while a file loads.</summary>
Public Class JK_Progress
    Inherits Form

    Public Sub New()
        FormBorderStyle = FormBorderStyle.FixedToolWindow : ShowInTaskbar = False : StartPosition = FormStartPosition.Manual
        Size = New Size(220, 60) : Text = "Proszę czekać"
        Controls.Add(New Label With {.Text = "Trwa wczytywanie...", .Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter})
    End Sub
End Class

Public Module module_jk_progres
    Public Sub JK_Progres_Pokaz_Center_Form(Forma As Form, Progres As JK_Progress)
        Progres.Location = New Point(Forma.Left + (Forma.Width - Progres.Width) \ 2, Forma.Top + (Forma.Height - Progres.Height) \ 2)
        Progres.Show(Forma)
        Progres.Refresh()
    End Sub

    Public Sub JK_Progres_Ukryj(Progres As JK_Progress)
        Progres.Hide()
    End Sub
End Module

Public Module JK_Funkcje_Graficzne
    Public Enum _Tlo
        _Niebieskie
    End Enum

    Public Enum _Ikona
        _Error = MessageBoxIcon.Error
    End Enum

    Public Enum _Button_Ikona
        _Brak
        _OK
    End Enum

    ''' <summary>Highlights each button of the form while the mouse is over it.</summary>
    Public Sub JK_Dodaj_Handler_MouseEnter_Leave(Forma As Form)
        For Each Przycisk In Forma.Controls.OfType(Of Button)()
            AddHandler Przycisk.MouseEnter, Sub() Przycisk.FlatStyle = FlatStyle.Flat
            AddHandler Przycisk.MouseLeave, Sub() Przycisk.FlatStyle = FlatStyle.Standard
        Next
    End Sub
End Module

Public Module Module_Komunikat
    ''' <summary>
    ''' A modal message with its title, text and icon and an OK button; returns the answer. The
    ''' background, other buttons, time-out and position are not drawn by this stand-in.
    ''' </summary>
    Public Function JK_Komunikat(Tlo As _Tlo, Ikona As _Ikona, Tytul As String, Tresc As String, Przycisk1 As String, Ikona1 As _Button_Ikona, Przycisk2 As String, Ikona2 As _Button_Ikona, Modalny As Boolean, Czas As Integer, Domyslny As DialogResult, Pozycja As Integer, Przycisk3 As String, Ikona3 As _Button_Ikona) As DialogResult
        Return MessageBox.Show(Tresc, Tytul, MessageBoxButtons.OK, CType(Ikona, MessageBoxIcon))
    End Function
End Module

Public Module JK_Module1
    Public MyApp_Par_Dodatkowe As New Parametry_Dodatkowe
End Module

''' <summary>The program's parameters, by name.</summary>
Public Class Parametry_Dodatkowe
    Inherits Dictionary(Of String, String)

    Public Sub AddNew(Nazwa As String, Wartosc As String, Opis As String, Wartosci As Object)
        If Not ContainsKey(Nazwa) Then Add(Nazwa, Wartosc)
    End Sub
End Class

Public Module Module_JK_Tabele
    Public _Wspolpraca_Z_Optima As Boolean
    Public _Sprawdzac_Wersje As Boolean
    ''' <summary>The company database's connection, set by Ustal_Connection.</summary>
    Public _Polaczenie As String

    ''' <summary>
    ''' Connects to the company database named "Firma" in the program's settings. Sets the form's
    ''' Tag True, or shows why it failed and sets it False.
    ''' </summary>
    Public Sub Ustal_Connection(Forma As Form, Moduly As String, Komunikat As Boolean)
        Try
            _Polaczenie = Configuration.ConfigurationManager.ConnectionStrings("Firma").ConnectionString
            Using Polaczenie As New NpgsqlConnection(_Polaczenie)
                Polaczenie.Open()
            End Using
            Forma.Tag = True
        Catch ex As Exception
            If Komunikat Then JK_Komunikat(_Tlo._Niebieskie, _Ikona._Error, "Brak połączenia z bazą firmy", ex.Message, "", _Button_Ikona._OK, "", _Button_Ikona._Brak, True, -1, DialogResult.OK, -1, "", _Button_Ikona._Brak)
            Forma.Tag = False
        End Try
    End Sub

    ''' <summary>Runs the given query on the company database; the last two arguments are not used here.</summary>
    Public Function Tabela_Select(Kolumny As String, Tabela As String, Warunek As String, Sortowanie As String, Optional Flaga As Boolean = False, Optional Liczba As Integer = 0) As DataTable
        Tabela_Select = New DataTable
        Using Adapter As New NpgsqlDataAdapter("SELECT " & Kolumny & " FROM " & Tabela & If(Warunek <> "", " WHERE " & Warunek, "") & If(Sortowanie <> "", " ORDER BY " & Sortowanie, ""), _Polaczenie)
            Adapter.Fill(Tabela_Select)
        End Using
    End Function
End Module

Public Module Module_JK_Licencja
    ''' <summary>The licence stand-in always refuses: this is the demo, whatever is assigned.</summary>
    Public Property _Czy_Wersja_Demo As Boolean
        Get
            Return True
        End Get
        Set(value As Boolean)
        End Set
    End Property
End Module

Public Module JK_Rejestry
    ''' <summary>Writes the value under the program's key of the current user's registry.</summary>
    Public Sub Rejestr_Zapisz(Nazwa As String, Wartosc As String, Flaga As Boolean)
        Using Klucz = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\" & Application.ProductName)
            Klucz.SetValue(Nazwa, Wartosc)
        End Using
    End Sub
End Module

Public Module Module_JK_Funkcje
    ''' <summary>Encodes the text with the key; this stand-in has the encoding direction only.</summary>
    Public Function JK_Kr(Tekst As String, Koduj As Boolean, Klucz As String) As String
        If Not Koduj Then Throw New NotSupportedException
        Dim Bajty = Text.Encoding.UTF8.GetBytes(Tekst), Kod = Text.Encoding.UTF8.GetBytes(Klucz & "JK")
        For i = 0 To Bajty.Length - 1
            Bajty(i) = Bajty(i) Xor Kod(i Mod Kod.Length)
        Next
        Return Convert.ToBase64String(Bajty)
    End Function

    Public Sub oo()
    End Sub
End Module

Public Module Module_JK_MT940
    ''' <summary>Bank statements and their entries.</summary>
    Public Class JK_MT940_Wyciagi
        Public ReadOnly Wyciagi As New List(Of JK_MT940_Wyciag)

        Public Sub DodajWyciag(Wyciag As JK_MT940_Wyciag)
            Wyciagi.Add(Wyciag)
        End Sub

        ''' <summary>The entries of all statements.</summary>
        Public ReadOnly Property Wyciagi_Pozycje_Length As Integer
            Get
                Return Wyciagi.Sum(Function(Wyciag) Wyciag.Pozycje_Wyciagu.Count)
            End Get
        End Property

        Public Class JK_MT940_Wyciag
            Public Numer_Wyciągu, Data_Wyciagu As String
            Public ReadOnly Pozycje_Wyciagu As New List(Of JK_MT940_Pozycja_Wyciagu)

            Public Sub Dodaj_Pozycje_Wyciagu(Pozycja As JK_MT940_Pozycja_Wyciagu)
                Pozycje_Wyciagu.Add(Pozycja)
            End Sub

            Public Class JK_MT940_Pozycja_Wyciagu
                ''' <summary>Optima's direction of an amount: money in 1, money out -1.</summary>
                Public Enum Kierunek_Kwoty
                    _Wplyw = 1
                    _Wyplyw = -1
                    _1_W = _Wplyw
                End Enum

                Public Kwota As Double
                Public Kierunek As Kierunek_Kwoty
                Public Waluta, Data_Ksiegowania, Data_Waluty, Rachunek_Klienta As String
                Public Opisy_Pozycji As String()
            End Class
        End Class
    End Class
End Module

''' <summary>The status window: one line a message.</summary>
Public Class Form_Status
    Inherits Form
    Public ReadOnly Opis As New RichTextBox With {.Dock = DockStyle.Fill, .ReadOnly = True}

    Public Sub New()
        Text = "Status" : Size = New Size(500, 400)
        Controls.Add(Opis)
    End Sub
End Class

Public Module Module_Form_Status
    Private Okno As Form_Status

    ''' <summary>
    ''' Appends a line to the status window and shows it. A leading "#" and a letter (C, P, S, N)
    ''' colours the line red, orange, green or blue and is not shown.
    ''' </summary>
    Public Sub Form_Status_Dodaj_Opis(Tekst As String)
        If Okno Is Nothing OrElse Okno.IsDisposed Then Okno = New Form_Status
        Dim Kolor = Color.Black
        If Tekst Like "[#][CPSN]*" Then
            Kolor = {Color.Red, Color.DarkOrange, Color.Green, Color.Blue}("CPSN".IndexOf(Tekst(1)))
            Tekst = Tekst.Substring(2)
        End If
        Okno.Opis.SelectionStart = Okno.Opis.TextLength
        Okno.Opis.SelectionColor = Kolor
        Okno.Opis.AppendText(Tekst & vbNewLine)
        Okno.Show()
    End Sub
End Module

Public Module JK_Module_Optima
    ''' <summary>Ends the Optima login that the import used.</summary>
    Public Sub Wylogowanie()
        Call New CDNBase.Application().UnlockApp()
    End Sub
End Module
