''' <summary>
''' Loads bank statement entries from an Excel sheet or an XML statement and hands them to writers
''' for a chosen bank account register and report. The constructor sets up the database connection.
''' Form1_Load then fills the register and report lists. A loader fills state shared through
''' JK_Santander_KB: _DataTable for Excel, Wyciagi for both. It also records its kind in
''' _Rodzaj_Pliku, so Button_Zapisz_Click calls the writer that matches the last load. Progress
''' display and error messages go through JK_Bibliotekax_4 helpers, with one progress window reused
''' by both loaders.
''' </summary>
Public Class Form1

    ''' <summary>
    ''' One progress window instance, shown centred over the form while a file is read and hidden
    ''' again after each load attempt.
    ''' </summary>
    Public JK_Progres As New JK_Bibliotekax_4.JK_Progress
    ''' <summary>
    ''' Either "XLS" or "XML", set by the load button handlers before their loader runs. It is empty
    ''' until the first load, in which case the import click takes the Else branch.
    ''' </summary>
    Public _Rodzaj_Pliku As String = ""

    ''' <summary>
    ''' True while the form is being constructed. Form1_Load sets it to False before the lists are
    ''' filled.
    ''' </summary>
    Public _load As Boolean = True

    Public Sub New()
        InitializeComponent()

        ' Registers an extra application parameter whose default value is "KB".
        JK_Bibliotekax_4.JK_Module1.MyApp_Par_Dodatkowe.AddNew("Wymagane moduły Optimy <KB;KB+;HA;HA+;KP;KH;KH+>", "KB", "", Nothing)

        JK_Bibliotekax_4.JK_Funkcje_Graficzne.JK_Dodaj_Handler_MouseEnter_Leave(Me)
        JK_Bibliotekax_4.Module_JK_Tabele._Wspolpraca_Z_Optima = True
        JK_Bibliotekax_4.Module_JK_Tabele._Sprawdzac_Wersje = False
        ' Connects using the "KB;KP" module list with this form as owner. The next line relies on
        ' the form's Tag afterwards.
        JK_Bibliotekax_4.Module_JK_Tabele.Ustal_Connection(Me, "KB;KP", True)
        ' When the form's Tag is False after the connection setup, End terminates the whole
        ' application before the form is ever shown.
        If Me.Tag = False Then End
    End Sub

    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        SS_Dolny.Visible = True : SS_Gorny.Visible = True : JK_Bibliotekax_4.Module_JK_Licencja._Czy_Wersja_Demo = JK_Bibliotekax_4.Module_JK_Licencja._Czy_Wersja_Demo
        ' Writes a value derived from the current time to the "Parametry2" registry entry, passed
        ' twice through JK_Kr.
        JK_Bibliotekax_4.JK_Rejestry.Rejestr_Zapisz("Parametry2", JK_Bibliotekax_4.Module_JK_Funkcje.JK_Kr(JK_Bibliotekax_4.Module_JK_Funkcje.JK_Kr(Now.ToString & 12345, True, ""), True, ""), False)
        _load = False
        TSL_Status.Visible = True : TSL_Status.Text = ""

        ' Lists only active accounts (BRa_Nieaktywny = 0), sorted by the display text. The query
        ' aliases the combined text back to BRa_Akronim, so the display shows "[acronym] name"
        ' while the value stays the numeric BRa_BRaID. Button_Zapisz_Click later recovers the
        ' acronym from this bracketed text.
        ComboBox_Rejestr.DisplayMember = "BRa_Akronim" : ComboBox_Rejestr.ValueMember = "BRa_BRaID" : ComboBox_Rejestr.DataSource = JK_Bibliotekax_4.Module_JK_Tabele.Tabela_Select("BRa_BRaID, '[' + BRa_Akronim + '] ' + BRa_Nazwa AS BRa_Akronim", "CDN.BnkRachunki", "(BRa_Nieaktywny = 0)", "'[' + BRa_Akronim + '] ' + BRa_Nazwa", False, 0)
        ' With no active registers the list is empty, so the report list stays unfilled and
        ' importing is blocked by the check in Button_Zapisz_Click.
        If ComboBox_Rejestr.SelectedIndex <> -1 Then
            ' Loads the reports of the selected register, using its integer id in the filter. The
            ' first report, if any, is preselected so a report id is available for the import.
            ComboBox_Raport.DisplayMember = "BRp_NumerPelny" : ComboBox_Raport.ValueMember = "BRp_BRpID" : ComboBox_Raport.DataSource = JK_Bibliotekax_4.Module_JK_Tabele.Tabela_Select("BRp_BRpID, BRp_NumerPelny", "CDN.BnkRaporty", "(BRp_BRaID = " & CInt(ComboBox_Rejestr.SelectedValue) & ")", "BRp_NumerPelny", False, 0) : If ComboBox_Raport.Items.Count > 0 Then ComboBox_Raport.SelectedIndex = 0
        End If

        Button_Zapisz.Enabled = False

    End Sub

    Private Sub Button_Wczytaj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Wczytaj_XLS.Click
        _Rodzaj_Pliku = "XLS"
        Wczytaj_XLS()

    End Sub

    Private Sub Button_Zapisz_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Zapisz.Click
        ' With no active register there is nowhere to write the entries to.
        If ComboBox_Rejestr.SelectedIndex = -1 Then Exit Sub
        ' Performs the automatic login for the "KB" module. A False result aborts before any entry
        ' is written.
        If JK_Import_KB_z_XLS_Santander.Module_LogowanieAutomatyczne.JK_CDN_LogowanieAutomatyczne("KB", Nothing) = False Then Exit Sub

        ' _Rodzaj_Pliku holds the kind of the last load started. Each loader disables the import
        ' button first and enables it only after success, so the writer always matches the loaded
        ' data.
        If _Rodzaj_Pliku = "XML" Then
            ' The acronym is cut from the display text: for "[BANK1] Main", InStr finds "]" at 7,
            ' so Mid takes 5 characters from position 2 and gives "BANK1". With no report
            ' selected, SelectedValue is Nothing and CInt yields 0.
            JK_Santander_KB.JK_ING_KB_Dodaj_ZapisKB_XML(Mid(ComboBox_Rejestr.Text, 2, InStr(ComboBox_Rejestr.Text, "]") - 2), CInt(ComboBox_Raport.SelectedValue))

        Else
            JK_Santander_KB.JK_Santander_KB_Dodaj_ZapisKB_XLS(Mid(ComboBox_Rejestr.Text, 2, InStr(ComboBox_Rejestr.Text, "]") - 2), CInt(ComboBox_Raport.SelectedValue))


        End If

        ' Only the loaders enable the button again, so writing the same data a second time needs a
        ' fresh file load.
        Button_Zapisz.Enabled = False

    End Sub

    Private Sub ComboBox_Rejestr_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox_Rejestr.SelectedIndexChanged
        ' Runs the same report query as Form1_Load for each newly selected register, replacing the
        ' previous report list and preselecting its first report.
        If ComboBox_Rejestr.SelectedIndex <> -1 Then ComboBox_Raport.DisplayMember = "BRp_NumerPelny" : ComboBox_Raport.ValueMember = "BRp_BRpID" : ComboBox_Raport.DataSource = JK_Bibliotekax_4.Module_JK_Tabele.Tabela_Select("BRp_BRpID, BRp_NumerPelny", "CDN.BnkRaporty", "(BRp_BRaID = " & CInt(ComboBox_Rejestr.SelectedValue) & ")", "BRp_NumerPelny", False, 0) : If ComboBox_Raport.Items.Count > 0 Then ComboBox_Raport.SelectedIndex = 0
    End Sub

#Region " XLS "

    ''' <summary>
    ''' Reads sheet Arkusz1 of an Excel workbook into JK_Santander_KB._DataTable, sorted by its
    ''' "Data operacji" column. Import is enabled only when the whole read and sort succeed.
    ''' </summary>
    Private Sub Wczytaj_XLS()

        ' Both shared containers are replaced before the dialog opens, so cancelling or failing
        ' leaves no data from an earlier load.
        JK_Santander_KB._DataTable = New DataTable
        JK_Santander_KB.Wyciagi = New JK_Bibliotekax_4.Module_JK_MT940.JK_MT940_Wyciagi
        Button_Zapisz.Enabled = False

        Dim OpenFileDialog As New OpenFileDialog

        OpenFileDialog.Filter = "Excel 2007|*.xlsx|Excel 97-2003|*.xls"
        OpenFileDialog.FileName = "*.xlsx"
        ' The dialog result is ignored. A cancel is detected below by FileName still holding a
        ' pattern.
        OpenFileDialog.ShowDialog()

        ' Repaints the form after the dialog closes and before the blocking read starts.
        Me.Refresh()
        Dim ConnectionString As String
        Dim Connection As System.Data.OleDb.OleDbConnection = Nothing
        ' Any real selection replaces the preset pattern. The read proceeds only when FileName is
        ' neither "*.xls" nor "*.xlsx".
        If Not OpenFileDialog.FileName = "*.xls" And Not OpenFileDialog.FileName = "*.xlsx" Then

            JK_Bibliotekax_4.module_jk_progres.JK_Progres_Pokaz_Center_Form(Me, JK_Progres)

            Try

                ' The folder is obtained by removing the file name from the full path:
                ' "D:\x\plik.xlsx" minus "plik.xlsx" gives "D:\x\". schema.ini is created, or
                ' overwritten, there.
                Using fs As New IO.FileStream(OpenFileDialog.FileName.Replace(OpenFileDialog.SafeFileName, "") & "schema.ini", IO.FileMode.Create, IO.FileAccess.Write)
                    Using sw As New IO.StreamWriter(fs)
                        sw.WriteLine("[" & OpenFileDialog.SafeFileName & "]")

                        sw.WriteLine("Format=CSVDelimited")
                        sw.WriteLine("DecimalSymbol=.")
                        sw.WriteLine("DateTimeFormat=yyyy-MMM-dd")
                        ' Declares 51 columns, F0 to F50, each as text of width 100.
                        For x As Integer = 0 To 50
                            sw.WriteLine("Col" & x & "=F" & x & " Text Width 100")
                        Next
                        sw.Close() : sw.Dispose()
                    End Using : fs.Close() : fs.Dispose()
                End Using



                ' HDR=YES turns the first sheet row into column names, which is what lets the sort
                ' below refer to [Data operacji].
                ConnectionString = "Provider=Microsoft.ACE.OLEDB.12.0;" & _
                                   "Data Source=" & OpenFileDialog.FileName & ";Extended Properties='Excel 12.0;HDR=YES';"

                ' IIf puts TOP 10 into the query only when the demo flag is set, so a demo reads
                ' at most ten data rows.
                Dim Query As String = "SELECT " & IIf(JK_Bibliotekax_4.Module_JK_Licencja._Czy_Wersja_Demo = True, " TOP  10 ", "") & " * FROM [Arkusz1$]"

                Connection = New System.Data.OleDb.OleDbConnection(ConnectionString)
                Connection.Open()
                Dim Command As System.Data.OleDb.OleDbCommand = New System.Data.OleDb.OleDbCommand(Query, Connection)
                Dim OleDbDataAdapter As System.Data.OleDb.OleDbDataAdapter = New System.Data.OleDb.OleDbDataAdapter(Command)
                ' Fills the table that was freshly created at the start of this method.
                OleDbDataAdapter.Fill(JK_Santander_KB._DataTable)
                OleDbDataAdapter.Dispose()
                Command.Dispose()
                Connection.Close() : Connection.Dispose()

                Try
                    ' Removes the schema.ini written above. A failed delete does not stop the
                    ' load.
                    IO.File.Delete(OpenFileDialog.FileName.Replace(OpenFileDialog.SafeFileName, "") & "schema.ini")
                Catch ex As Exception
                    JK_Bibliotekax_4.Module_JK_Funkcje.oo()
                End Try


                ' Select("1=1", ...) returns every row ordered by date. If the sheet has no data
                ' rows, CopyToDataTable throws, and the Catch below reports the error while import
                ' stays disabled.
                JK_Santander_KB._DataTable = JK_Santander_KB._DataTable.Select("1=1", "[Data operacji] ASC").CopyToDataTable

                ' Import is enabled only after the read and the sort have both succeeded.
                Button_Zapisz.Enabled = True



            Catch ex As Exception
                ' A failed read still closes the workbook and removes schema.ini.
                If Connection IsNot Nothing Then Connection.Dispose()
                ' Any failure of this delete is swallowed, so the original error is still the one
                ' shown.
                Try : IO.File.Delete(OpenFileDialog.FileName.Replace(OpenFileDialog.SafeFileName, "") & "schema.ini") : Catch : End Try
                JK_Bibliotekax_4.module_jk_progres.JK_Progres_Ukryj(JK_Progres)
                ' Shows the exception text in a blocking error box with a single OK button.
                JK_Bibliotekax_4.Module_Komunikat.JK_Komunikat(JK_Bibliotekax_4.JK_Funkcje_Graficzne._Tlo._Niebieskie, JK_Bibliotekax_4.JK_Funkcje_Graficzne._Ikona._Error, "Błąd", ex.Message, "", JK_Bibliotekax_4.JK_Funkcje_Graficzne._Button_Ikona._OK, "", JK_Bibliotekax_4.JK_Funkcje_Graficzne._Button_Ikona._Brak, True, -1, DialogResult.OK, -1, "", JK_Bibliotekax_4.JK_Funkcje_Graficzne._Button_Ikona._Brak)
            End Try

            ' Reached after success and after a handled error, so the progress window is hidden
            ' either way.
            JK_Bibliotekax_4.module_jk_progres.JK_Progres_Ukryj(JK_Progres)

        End If

    End Sub


#End Region

#Region "XML"

    ''' <summary>
    ''' The kind is recorded before loading, so a failed XML load still routes a later import to the
    ''' XML writer. That import stays disabled until a load succeeds.
    ''' </summary>
    Private Sub Button_Wczytaj_XML_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button_Wczytaj_XML.Click
        _Rodzaj_Pliku = "XML"
        Wczytaj_XML()
    End Sub

    ''' <summary>
    ''' Parses an XML statement into JK_Santander_KB.Wyciagi. It walks Document/BkToCstmrAcctRpt/Rpt
    ''' and builds one statement entry per Ntry element. Element names are compared
    ''' case-insensitively through ToUpper.
    ''' </summary>
    Private Sub Wczytaj_XML()

        ' Only the statement collection is reset here. The Excel table from an earlier load is
        ' left as it was.
        JK_Santander_KB.Wyciagi = New JK_Bibliotekax_4.Module_JK_MT940.JK_MT940_Wyciagi
        Button_Zapisz.Enabled = False

        Dim OpenFileDialog As New OpenFileDialog

        OpenFileDialog.Filter = "Plik XML|*.xml"
        OpenFileDialog.FileName = "*.xml"
        OpenFileDialog.ShowDialog()

        Me.Refresh()

        ' A cancelled dialog leaves the preset "*.xml", so nothing is read.
        If Not OpenFileDialog.FileName = "*.xml" Then

            JK_Bibliotekax_4.module_jk_progres.JK_Progres_Pokaz_Center_Form(Me, JK_Progres)

            Try
                Dim PlikTekst As String = ""
                ' The whole file is decoded as Windows-1250. Because LoadXml parses a string, any
                ' encoding named in the XML declaration does not change how the bytes were read.
                With New System.IO.StreamReader(OpenFileDialog.FileName, System.Text.Encoding.GetEncoding("Windows-1250"))
                    PlikTekst = .ReadToEnd
                    .Close()
                End With

                Dim Dokument As New System.Xml.XmlDocument
                ' With no resolver, external DTDs or entities referenced by the document are not
                ' fetched.
                Dokument.XmlResolver = Nothing
                Dokument.LoadXml(PlikTekst)

                Try

                    ' Iterates the document's top-level nodes. The TypeOf check skips the XML
                    ' declaration and other non-element nodes.
                    For Each Obiekt In Dokument

                        If TypeOf (Obiekt) Is Xml.XmlElement Then
                            ' Name is the qualified name, so a prefixed root such as "ns:Document"
                            ' does not match and yields no statement.
                            If Obiekt.Name.ToUpper = "Document".ToUpper Then

                                ' One statement object per Document root. Entries from every Rpt
                                ' are appended to it, and Id and CreDtTm keep the last value read.
                                Dim Wyciag As New JK_Bibliotekax_4.Module_JK_MT940.JK_MT940_Wyciagi.JK_MT940_Wyciag

                                ' These loops type each child as XmlElement. A comment or other
                                ' non-element child makes the cast fail, and the inner Catch
                                ' reports that as a decoding error.
                                For Each Element1 As System.Xml.XmlElement In Obiekt
                                    If Element1.Name.ToUpper = "BkToCstmrAcctRpt".ToUpper Then

                                        For Each Element2 As System.Xml.XmlElement In Element1
                                            If Element2.Name.ToUpper = "Rpt".ToUpper Then

                                                For Each Element3 As System.Xml.XmlElement In Element2

                                                    Select Case Element3.Name.ToUpper

                                                        Case "Id".ToUpper : Wyciag.Numer_Wyciągu = Element3.InnerText.Trim
                                                        ' Keeps the first 10 characters, so a value shaped
                                                        ' like "YYYY-MM-DDThh:mm:ss" becomes "YYYY-MM-DD".
                                                        Case "CreDtTm".ToUpper : Wyciag.Data_Wyciagu = Mid(Element3.InnerText.Trim, 1, 10)

                                                        ' A new entry object per Ntry. It is filled from the
                                                        ' child elements and added only after all of them
                                                        ' are read.
                                                        Case "Ntry".ToUpper
                                                            Dim Pozycja As New JK_Bibliotekax_4.Module_JK_MT940.JK_MT940_Wyciagi.JK_MT940_Wyciag.JK_MT940_Pozycja_Wyciagu


                                                            For Each Element4 As System.Xml.XmlElement In Element3


                                                                Select Case Element4.Name.ToUpper


                                                                    Case "Amt".ToUpper

                                                                        ' camt writes the amount with a dot, so it is read
                                                                        ' in the invariant culture: "1234.56" is 1234.56
                                                                        ' whatever the machine's decimal separator.
                                                                        Pozycja.Kwota = Double.Parse(Element4.InnerText.Trim, System.Globalization.CultureInfo.InvariantCulture)
                                                                        ' GetAttribute returns an empty string when Ccy is
                                                                        ' absent, so the currency is then empty rather than
                                                                        ' Nothing.
                                                                        Pozycja.Waluta = Element4.GetAttribute("Ccy").Trim

                                                                    ' Only "CRDT", in any letter case, gives an inflow.
                                                                    ' "DBIT" or any other value, including an empty one,
                                                                    ' is treated as an outflow.
                                                                    Case "CdtDbtInd".ToUpper : Pozycja.Kierunek = IIf(Element4.InnerText.ToUpper = "CRDT".ToUpper, JK_Bibliotekax_4.Module_JK_MT940.JK_MT940_Wyciagi.JK_MT940_Wyciag.JK_MT940_Pozycja_Wyciagu.Kierunek_Kwoty._Wplyw, JK_Bibliotekax_4.Module_JK_MT940.JK_MT940_Wyciagi.JK_MT940_Wyciag.JK_MT940_Pozycja_Wyciagu.Kierunek_Kwoty._Wyplyw)

                                                                    Case "BookgDt".ToUpper

                                                                        For Each Element5 As System.Xml.XmlElement In Element4
                                                                            ' Only a DtTm child is read. A date given as a Dt
                                                                            ' child leaves the booking date unset.
                                                                            If Element5.Name.ToUpper = "DtTm".ToUpper Then Pozycja.Data_Ksiegowania = Element5.InnerText.Trim
                                                                        Next

                                                                    Case "ValDt".ToUpper

                                                                        For Each Element5 As System.Xml.XmlElement In Element4
                                                                            ' As with the booking date, only DtTm sets the value
                                                                            ' date.
                                                                            If Element5.Name.ToUpper = "DtTm".ToUpper Then Pozycja.Data_Waluty = Element5.InnerText.Trim
                                                                        Next

                                                                    Case "NtryDtls".ToUpper

                                                                        ' With several TxDtls in one entry, later ones
                                                                        ' overwrite the account and description set by
                                                                        ' earlier ones.
                                                                        For Each Element5 As System.Xml.XmlElement In Element4
                                                                            If Element5.Name.ToUpper = "TxDtls".ToUpper Then
                                                                                For Each Element6 As System.Xml.XmlElement In Element5
                                                                                    Select Case Element6.Name.ToUpper
                                                                                        Case "RltdPties".ToUpper

                                                                                            For Each Element7 As System.Xml.XmlElement In Element6
                                                                                                ' Only the CdtrAcct branch is read, following Id,
                                                                                                ' then Other, then Id. Accounts identified any other
                                                                                                ' way leave Rachunek_Klienta unset.
                                                                                                If Element7.Name.ToUpper = "CdtrAcct".ToUpper Then
                                                                                                    For Each Element8 As System.Xml.XmlElement In Element7
                                                                                                        If Element8.Name.ToUpper = "Id".ToUpper Then
                                                                                                            For Each Element9 As System.Xml.XmlElement In Element8
                                                                                                                If Element9.Name.ToUpper = "Other".ToUpper Then
                                                                                                                    For Each Element10 As System.Xml.XmlElement In Element9
                                                                                                                        If Element10.Name.ToUpper = "Id".ToUpper Then
                                                                                                                            Pozycja.Rachunek_Klienta = Element10.InnerText.Trim
                                                                                                                        End If
                                                                                                                    Next
                                                                                                                End If
                                                                                                            Next
                                                                                                        End If


                                                                                                    Next

                                                                                                End If
                                                                                            Next

                                                                                        Case "RmtInf".ToUpper

                                                                                            For Each Element7 As System.Xml.XmlElement In Element6
                                                                                                If Element7.Name.ToUpper = "Ustrd".ToUpper Then
                                                                                                    ' Each Ustrd replaces the description array with a
                                                                                                    ' single item, so only the last Ustrd text is kept.
                                                                                                    Pozycja.Opisy_Pozycji = {Element7.InnerText.Trim}
                                                                                                End If
                                                                                            Next

                                                                                    End Select
                                                                                Next
                                                                            End If
                                                                        Next


                                                                End Select
                                                            Next

                                                            ' Adds the entry even if some fields were absent,
                                                            ' leaving those fields at their defaults.
                                                            Wyciag.Dodaj_Pozycje_Wyciagu(Pozycja)


                                                    End Select

                                                Next

                                            End If
                                        Next

                                        ' Adds the statement to the shared collection that the XML
                                        ' writer uses.
                                        JK_Santander_KB.Wyciagi.DodajWyciag(Wyciag)

                                    End If


                                Next

                            End If

                        End If

                    Next

                    ' Shows the total entry count on the import button, for example "Rozpocznij
                    ' import, liczba pozycji: 12" for twelve Ntry elements.
                    Button_Zapisz.Text = "Rozpocznij import, liczba pozycji: " & JK_Santander_KB.Wyciagi.Wyciagi_Pozycje_Length
                    Button_Zapisz.Refresh()
                    Button_Zapisz.Enabled = True

                Catch ex As Exception
                    ' The inner Catch covers errors while walking the parsed tree. The button
                    ' stays disabled from earlier in this method, and its label is reset.
                    JK_Bibliotekax_4.module_jk_progres.JK_Progres_Ukryj(JK_Progres)
                    JK_Bibliotekax_4.Module_Komunikat.JK_Komunikat(JK_Bibliotekax_4.JK_Funkcje_Graficzne._Tlo._Niebieskie, JK_Bibliotekax_4.JK_Funkcje_Graficzne._Ikona._Error, "Błąd dekodowania danych pliku XML", ex.Message, "", JK_Bibliotekax_4.JK_Funkcje_Graficzne._Button_Ikona._OK, "", JK_Bibliotekax_4.JK_Funkcje_Graficzne._Button_Ikona._Brak, True, -1, DialogResult.OK, -1, "", JK_Bibliotekax_4.JK_Funkcje_Graficzne._Button_Ikona._Brak)
                    Button_Zapisz.Text = "Rozpocznij import"
                    ' Discards statements built before the failure, so a later import cannot write
                    ' partial data.
                    JK_Santander_KB.Wyciagi = New JK_Bibliotekax_4.Module_JK_MT940.JK_MT940_Wyciagi
                End Try

            Catch ex As Exception
                ' The outer Catch covers file reading and XML parsing errors, which are reported
                ' under a separate title.
                JK_Bibliotekax_4.module_jk_progres.JK_Progres_Ukryj(JK_Progres)
                JK_Bibliotekax_4.Module_Komunikat.JK_Komunikat(JK_Bibliotekax_4.JK_Funkcje_Graficzne._Tlo._Niebieskie, JK_Bibliotekax_4.JK_Funkcje_Graficzne._Ikona._Error, "Błąd struktury XML", ex.Message, "", JK_Bibliotekax_4.JK_Funkcje_Graficzne._Button_Ikona._OK, "", JK_Bibliotekax_4.JK_Funkcje_Graficzne._Button_Ikona._Brak, True, -1, DialogResult.OK, -1, "", JK_Bibliotekax_4.JK_Funkcje_Graficzne._Button_Ikona._Brak)
                Button_Zapisz.Text = "Rozpocznij import"
                JK_Santander_KB.Wyciagi = New JK_Bibliotekax_4.Module_JK_MT940.JK_MT940_Wyciagi
            End Try


            ' Hides the progress window after both success and handled errors.
            JK_Bibliotekax_4.module_jk_progres.JK_Progres_Ukryj(JK_Progres)

        End If

    End Sub

#End Region


End Class
