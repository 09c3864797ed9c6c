' The program's jobs, driven through its main form as a user does, against the freshly seeded
' company database stand-in, in culture pl-PL.

Public Class Testy
    Implements IDisposable

    Private ReadOnly Okno As Form1
    ''' <summary>
    ''' A new folder under the temp path for each test instance, holding the files the test writes;
    ''' Dispose deletes it with everything in it.
    ''' </summary>
    Private ReadOnly Katalog As String = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())).FullName
    ''' <summary>The titles of the messages shown, in turn.</summary>
    Private ReadOnly Komunikaty As New List(Of String)

    ''' <summary>
    ''' The test class is built once per test, so each test gets its own form and starts with an
    ''' empty entries table.
    ''' </summary>
    Public Sub New()
        Okno = JK_Import_KB_z_XLS_Santander.My.MyProject.Forms.Form1
        Okno.Show()
        Application.DoEvents()
        ' The connection string is read only after the form has been shown and its pending events
        ' processed. Emptying CDN.BnkZapisy lets Zapisy() see only this test's rows, and the
        ' numbering that counts earlier rows of a definition starts again at 1.
        Using Polaczenie As New Npgsql.NpgsqlConnection(JK_Bibliotekax_4.Module_JK_Tabele._Polaczenie), Polecenie As New Npgsql.NpgsqlCommand("TRUNCATE CDN.BnkZapisy", Polaczenie)
            Polaczenie.Open()
            Polecenie.ExecuteNonQuery()
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The open forms are copied into a list first, because closing a form removes it from
        ' Application.OpenForms while the loop runs.
        For Each Forma In Application.OpenForms.Cast(Of Form).ToList
            Forma.Close()
        Next
        ' Assigning Nothing to the My.Forms default instance disposes it, so the next test's
        ' constructor gets a new Form1.
        JK_Import_KB_z_XLS_Santander.My.MyProject.Forms.Form1 = Nothing
        IO.Directory.Delete(Katalog, True)
    End Sub

    ''' <summary>
    ''' Clicks the button and answers each dialog it opens in turn: a file dialog with the next
    ''' path (Nothing cancels it), a message with OK, noting its title.
    ''' </summary>
    Private Sub Kliknij(Przycisk As Button, ParamArray Pliki() As String)
        ' Obsluzone holds the dialogs already answered, so a dialog that is still closing is not
        ' answered twice on a later tick.
        Dim Odpowiedzi As New Queue(Of String)(Pliki), Obsluzone As New List(Of Form)
        ' A Windows Forms timer ticks on the UI thread, so its ticks still run inside the modal
        ' loop that a dialog opened by PerformClick starts.
        Using Zegar As New Timer With {.Interval = 50}
            AddHandler Zegar.Tick,
                Sub()
                    ' The last unanswered modal form is the most recently opened dialog.
                    Dim Dialog = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(Forma) Forma.Modal AndAlso Not Obsluzone.Contains(Forma))
                    If Dialog Is Nothing Then Exit Sub
                    Obsluzone.Add(Dialog)
                    Dim Przyciski = Dialog.Controls.OfType(Of Button)
                    ' A dialog with an editable combo box is taken to be the file dialog, because
                    ' that box holds the file name; any other modal form is treated as a message.
                    Dim Nazwa = Dialog.Controls.OfType(Of ComboBox).FirstOrDefault(Function(Pole) Pole.DropDownStyle = ComboBoxStyle.DropDown)
                    If Nazwa Is Nothing Then
                        Komunikaty.Add(Dialog.Text)
                        ' The stub message has only an OK button, so its first button closes it.
                        Przyciski.First.PerformClick()
                    ElseIf Odpowiedzi.Peek Is Nothing Then
                        Odpowiedzi.Dequeue()
                        Przyciski.First(Function(P) P.Text = "Cancel").PerformClick()
                    Else
                        Nazwa.Text = Odpowiedzi.Dequeue()
                        Przyciski.First(Function(P) P.Text = "Open").PerformClick()
                    End If
                End Sub
            Zegar.Start()
            ' PerformClick returns only after the click handler has finished, including every
            ' dialog it opened and the timer answered.
            Przycisk.PerformClick()
        End Using
        ' Every path passed in must have been used by a file dialog.
        Assert.Empty(Odpowiedzi)
    End Sub

    ''' <summary>A camt file with the given entries, in the folder of the test.</summary>
    Private Function Plik_XML(Nazwa As String, ParamArray Pozycje() As String) As String
        Plik_XML = IO.Path.Combine(Katalog, Nazwa)
        ' A minimal camt document with one report (its Id and creation time); the given Ntry
        ' elements are concatenated inside it.
        IO.File.WriteAllText(Plik_XML, "<?xml version=""1.0"" encoding=""UTF-8""?><Document><BkToCstmrAcctRpt><Rpt><Id>WYC/12/2026</Id><CreDtTm>2026-12-14T08:00:00</CreDtTm>" & String.Concat(Pozycje) & "</Rpt></BkToCstmrAcctRpt></Document>", Text.Encoding.UTF8)
    End Function

    Private Shared Function Ntry(Kwota As String, Kierunek As String, Rachunek As String, Opis As String) As String
        ' The amount is in PLN, the direction is CRDT or DBIT, the account goes under CdtrAcct and
        ' the description under Ustrd; the booking and value times are the same for every entry.
        Return "<Ntry><Amt Ccy=""PLN"">" & Kwota & "</Amt><CdtDbtInd>" & Kierunek & "</CdtDbtInd><BookgDt><DtTm>2026-12-01T10:00:00</DtTm></BookgDt><ValDt><DtTm>2026-12-02T00:00:00</DtTm></ValDt>" &
            "<NtryDtls><TxDtls><RltdPties><CdtrAcct><Id><Other><Id>" & Rachunek & "</Id></Other></Id></CdtrAcct></RltdPties><RmtInf><Ustrd>" & Opis & "</Ustrd></RmtInf></TxDtls></NtryDtls></Ntry>"
    End Function

    Private Shared Function Zapisy() As DataRow()
        ' The join makes DDf_Symbol (KP or KW) available next to each entry, and ordering by
        ' BZp_BZpID gives the rows in insertion order.
        Return JK_Bibliotekax_4.Module_JK_Tabele.Tabela_Select("*", "CDN.BnkZapisy JOIN CDN.DokDefinicje ON DDf_DDfID = BZp_DDfID", "", "BZp_BZpID").Select()
    End Function

    Private Shared Function Log() As String
        ' Single throws unless exactly one status window is open, so call this only after the
        ' import has written a status line.
        Return Application.OpenForms.OfType(Of JK_Bibliotekax_4.Form_Status).Single.Opis.Text
    End Function

    <Fact>
    Public Sub Start_pokazuje_aktywne_rejestry_i_raporty_wybranego()
        ' GetItemText compares the texts the combo boxes show, not the bound items. Saving stays
        ' disabled until a file has been loaded.
        Assert.Equal({"[BANK] Rachunek Santander", "[ING] Rachunek ING"}, Okno.ComboBox_Rejestr.Items.Cast(Of Object).Select(AddressOf Okno.ComboBox_Rejestr.GetItemText))
        Assert.Equal({"BANK/2026/001", "BANK/2026/002"}, Okno.ComboBox_Raport.Items.Cast(Of Object).Select(AddressOf Okno.ComboBox_Raport.GetItemText))
        Assert.Equal(0, Okno.ComboBox_Raport.SelectedIndex)
        Assert.False(Okno.Button_Zapisz.Enabled)

        ' Choosing another register reloads the report list and selects its first report again.
        Okno.ComboBox_Rejestr.SelectedIndex = 1
        Assert.Equal({"ING/2026/001"}, Okno.ComboBox_Raport.Items.Cast(Of Object).Select(AddressOf Okno.ComboBox_Raport.GetItemText))
        Assert.Equal(0, Okno.ComboBox_Raport.SelectedIndex)
    End Sub

    <Fact>
    Public Sub Wczytanie_XML_liczy_pozycje_a_bledny_plik_zglasza()
        ' On a machine whose decimal separator is a dot, the amount is read the same.
        Dim Kultura = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = Globalization.CultureInfo.InvariantCulture
        Kliknij(Okno.Button_Wczytaj_XML, Plik_XML("dobry.xml", Ntry("10.50", "CRDT", "", "a"), Ntry("20", "DBIT", "", "b")))
        Threading.Thread.CurrentThread.CurrentCulture = Kultura
        ' The button text carries the number of entries loaded: 2 here.
        Assert.Equal("Rozpocznij import, liczba pozycji: 2", Okno.Button_Zapisz.Text)
        Assert.True(Okno.Button_Zapisz.Enabled)
        Assert.Equal(10.5, JK_Santander_KB.Wyciagi.Wyciagi(0).Pozycje_Wyciagu(0).Kwota)

        ' A truncated document gives the structure error. Next, "abc" as an amount gives the
        ' decoding error.
        IO.File.WriteAllText(IO.Path.Combine(Katalog, "zly.xml"), "<Document><BkToCstmrAcctRpt>")
        Kliknij(Okno.Button_Wczytaj_XML, IO.Path.Combine(Katalog, "zly.xml"))
        Kliknij(Okno.Button_Wczytaj_XML, Plik_XML("kwota.xml", Ntry("10.50", "CRDT", "", "a"), Ntry("abc", "DBIT", "", "b")))
        Assert.Equal({"Błąd struktury XML", "Błąd dekodowania danych pliku XML"}, Komunikaty)
        ' After the failed load, no entry is kept, not even the valid first entry of kwota.xml,
        ' and the button goes back to its plain text.
        Assert.Equal(0, JK_Santander_KB.Wyciagi.Wyciagi_Pozycje_Length)
        Assert.Equal("Rozpocznij import", Okno.Button_Zapisz.Text)
        Assert.False(Okno.Button_Zapisz.Enabled)

        ' Cancelling the file dialog shows no new message, so the list stays at the two titles
        ' above.
        Kliknij(Okno.Button_Wczytaj_XML, New String() {Nothing})
        Assert.Empty(Komunikaty.Skip(2))
    End Sub

    <Fact>
    Public Sub Import_XML_zapisuje_KP_KW_z_kontrahentem_z_rachunku_po_zalogowaniu()
        Okno.ComboBox_Rejestr.SelectedIndex = 1
        Kliknij(Okno.Button_Wczytaj_XML, Plik_XML("wyciag.xml", Ntry("1234.56", "CRDT", "11 1020 0000 0000 0000 0000 0001", "Faktura 1"),
            Ntry("-200.00", "DBIT", "22-1050-0000-0000-0000-0000-0002", "Zaliczka"), Ntry("50.5", "CRDT", "99 0000", "Zwrot"), Ntry("7", "DBIT", "", "Opłata")))

        Dim Polaczenie = JK_Bibliotekax_4.Module_JK_Tabele._Polaczenie
        ' Pointing the connection at a database that does not exist makes the Optima login fail.
        ' The connection is restored before any assertion, so the retry below can reach the
        ' database.
        JK_Bibliotekax_4.Module_JK_Tabele._Polaczenie = Polaczenie.Replace("Database=firma", "Database=brak")
        Kliknij(Okno.Button_Zapisz)
        JK_Bibliotekax_4.Module_JK_Tabele._Polaczenie = Polaczenie
        Assert.Equal({"Błąd logowania do Optimy (KB)"}, Komunikaty)
        Assert.Empty(Zapisy())
        ' The failed login stores nothing and leaves saving enabled, so the user can try again.
        Assert.True(Okno.Button_Zapisz.Enabled)

        Kliknij(Okno.Button_Zapisz)
        Dim Z = Zapisy()
        ' CRDT entries become KP and DBIT entries become KW.
        Assert.Equal({"KP", "KW", "KP", "KW"}, Z.Select(Function(R) CStr(R("DDf_Symbol"))))
        ' The account with spaces and the one with dashes both find a counterparty (type 1 id 2
        ' and type 3 id 2). An account that finds none, including an empty one, falls back to 1:1.
        Assert.Equal({"1:2", "3:2", "1:1", "1:1"}, Z.Select(Function(R) R("BZp_PodmiotTyp") & ":" & R("BZp_PodmiotID")))
        ' The -200.00 debit is stored as 200; its sign is carried by BZp_Kierunek -1.
        Assert.Equal({1234.56D, 200D, 50.5D, 7D}, Z.Select(Function(R) CDec(R("BZp_Kwota"))))
        Assert.Equal({1, -1, 1, -1}, Z.Select(Function(R) CInt(R("BZp_Kierunek"))))
        Assert.All(Z, Sub(R) Assert.Equal({#12/1/2026#, 1, 1}, {R("BZp_DataDok"), R("BZp_BRaID"), R("BZp_BRpID")}))
        ' For an entry without a counterparty, the description is preceded by the account digits
        ' without spaces and a new line; an empty account leaves only the new line.
        Assert.Equal({"Faktura 1", "Zaliczka", "990000" & vbNewLine & "Zwrot", vbNewLine & "Opłata"}, Z.Select(Function(R) CStr(R("BZp_Opis"))))
        Assert.Equal("99 0000", Z(2)("BZp_Nazwa1"))
        ' The full number is the definition symbol and its running count, so the second KW entry
        ' is KW/2. The amount is written with the pl-PL comma.
        Assert.Contains("Dodano zapis KB (KP/1) na kwotę: 1234,56", Log())
        Assert.Contains("Dodano zapis KB (KW/2) na kwotę: 7", Log())
        Assert.False(Okno.Button_Zapisz.Enabled)
        ' After the import the login is ended, so creating a session from it throws.
        Assert.Throws(Of InvalidOperationException)(Sub() Module_LogowanieAutomatyczne.JK_OPT_Login.CreateSession())
    End Sub

    <Fact>
    Public Sub Arkusz_nie_wczytuje_sie_pod_Mono_a_jego_wiersze_importuja_sie()
        ' An empty .xlsx file cannot be read as a sheet, so the load shows the message titled
        ' "Błąd" and saving stays disabled.
        IO.File.WriteAllText(IO.Path.Combine(Katalog, "wyciag.xlsx"), "")
        Kliknij(Okno.Button_Wczytaj_XLS, IO.Path.Combine(Katalog, "wyciag.xlsx"))
        Assert.Equal({"Błąd"}, Komunikaty)
        Assert.False(Okno.Button_Zapisz.Enabled)
        GC.Collect()
        GC.WaitForPendingFinalizers()

        ' The form's sheet table is filled directly, with the column names the import reads,
        ' including the trailing space in "Kwota ".
        Dim Arkusz = JK_Santander_KB._DataTable
        Arkusz.Columns.Add("Data operacji", GetType(Date))
        Arkusz.Columns.Add("Dane strony operacji")
        Arkusz.Columns.Add("Rachunek strony operacji")
        Arkusz.Columns.Add("Tytuł operacji")
        Arkusz.Columns.Add("Kwota ", GetType(Double))
        Arkusz.Rows.Add(#12/3/2026#, "Alfa sp. z o.o.", "11 1020 0000 0000 0000 0000 0001", "Faktura 2", 100.5)
        ' This row has no date and a 120-character name, to test the missing date and the split of
        ' a long name.
        Arkusz.Rows.Add(DBNull.Value, New String("N"c, 120), "99 0000", "Zakup", -250)
        ' Saving is enabled by hand because the failed load left it disabled.
        Okno.Button_Zapisz.Enabled = True
        Kliknij(Okno.Button_Zapisz)

        Dim Z = Zapisy()
        ' The -250 amount becomes a KW entry of 250,00 with direction -1; amounts are formatted in
        ' the pl-PL culture.
        Assert.Equal({"KP:1:2:100,50:1", "KW:1:1:250,00:-1"}, Z.Select(Function(R) R("DDf_Symbol") & ":" & R("BZp_PodmiotTyp") & ":" & R("BZp_PodmiotID") & ":" & R("BZp_Kwota") & ":" & R("BZp_Kierunek")))
        Assert.Equal({#12/3/2026#, "Faktura 2"}, {Z(0)("BZp_DataDok"), Z(0)("BZp_Opis")})
        ' The 120-character name is split into Nazwa1, Nazwa2 and Nazwa3 of 50, 50 and 20
        ' characters.
        Assert.Equal({50, 50, 20}, {Z(1)("BZp_Nazwa1").Length, Z(1)("BZp_Nazwa2").Length, Z(1)("BZp_Nazwa3").Length})
        ' The missing date is logged as an error, yet the row is still stored: two entries are
        ' asserted above.
        Assert.Contains("Błąd (DataDok)", Log())
        Assert.False(Okno.Button_Zapisz.Enabled)
    End Sub

    <Fact>
    Public Sub Wersja_demo_przenosi_najwyzej_10_zapisow()
        ' Twelve credit entries; each integer i becomes the amount text.
        Kliknij(Okno.Button_Wczytaj_XML, Plik_XML("dwanascie.xml", Enumerable.Range(1, 12).Select(Function(i) Ntry(i, "CRDT", "", "Pozycja " & i)).ToArray))
        Kliknij(Okno.Button_Zapisz)
        ' The licence stub always reports the demo version, so only 10 of the 12 entries are
        ' stored.
        Assert.Equal(10, Zapisy().Length)
        Assert.Contains("Liczba zapisów do przeniesienia: 12 - wersja DEMO przenosi max 10 zapisów.", Log())
    End Sub
End Class
