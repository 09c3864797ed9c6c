''' <summary>
''' Creates ZapisKB entries in an accounting session, one per bank transaction, taken either from
''' the rows of a DataTable or from parsed MT940 statements. Both methods follow the same path for
''' each transaction: open a new session and add a new ZapisKB; bind it to the register found by
''' akronim and to the report found by ID; pick the document definition from the direction; resolve
''' the party through CDN.SchematPlatnosci by account number; fill the description, date, amount and
''' direction; then save. Failures are logged to the status form per transaction and the loop moves
''' on. Logout runs once after the loop. The shared fields must be filled before the matching method
''' is called.
''' </summary>
Module JK_Santander_KB
    ''' <summary>
    ''' Holds the rows read by JK_Santander_KB_Dodaj_ZapisKB_XLS, one entry per row, with values
    ''' read by column name. The amount column is named "Kwota " with a trailing space, so the
    ''' header must match that exactly.
    ''' </summary>
    Public _DataTable As New DataTable
    ''' <summary>
    ''' Holds the parsed statements read by JK_ING_KB_Dodaj_ZapisKB_XML. Its Wyciagi collection
    ''' holds the statements, each with its own Pozycje_Wyciagu items, and Wyciagi_Pozycje_Length
    ''' decides whether that method does anything.
    ''' </summary>
    Public Wyciagi As New JK_Bibliotekax_4.Module_JK_MT940.JK_MT940_Wyciagi

    ''' <summary>
    ''' Creates one entry per _DataTable row in the register whose Bra_Akronim is _Bra_Akronim and
    ''' in the report whose BRp_BRpID is _BRp_BRpID. Module_LogowanieAutomatyczne.JK_OPT_Login must
    ''' already be set, because every row opens its own session from it.
    ''' </summary>
    Public Sub JK_Santander_KB_Dodaj_ZapisKB_XLS(_Bra_Akronim As String, _BRp_BRpID As Integer)

        ' An empty table skips the whole body, including the logout after the loop; only the
        ' status label is cleared.
        If _DataTable.Rows.Count > 0 Then

            ' With the demo licence, this line gets the #C prefix and the note about the 10-entry
            ' cap. The count shown is still the full row count, not the capped one.
            JK_Bibliotekax_4.Module_Form_Status.Form_Status_Dodaj_Opis(IIf(JK_Bibliotekax_4.Module_JK_Licencja._Czy_Wersja_Demo, "#C", "") & "Liczba zapisów do przeniesienia: " & _DataTable.Rows.Count & IIf(JK_Bibliotekax_4.Module_JK_Licencja._Czy_Wersja_Demo, " - wersja DEMO przenosi max 10 zapisów.", ""))

            '####################

            Dim JK_Licznik_Wyciagow As Integer = 0
            For Each _R As DataRow In _DataTable.Rows

                ' The counter is raised before the demo check, so under the demo licence rows 1 to
                ' 10 are processed and the 11th ends the loop. For example, a 25-row table yields
                ' at most 10 entries.
                JK_Licznik_Wyciagow = JK_Licznik_Wyciagow + 1
                '####################
                If JK_Bibliotekax_4.Module_JK_Licencja._Czy_Wersja_Demo And JK_Licznik_Wyciagow > 10 Then Exit For
                '####################
                JK_Bibliotekax_4.Module_Form_Status.Form_Status_Dodaj_Opis("Generuję zapisy dla kontrahenta: " & _R("Dane strony operacji"))
                '####################
                Form1.TSL_Status.Text = "Generuję zapisy dla kontrahenta: " & vbNewLine & _R("Dane strony operacji")
                ' Pumps pending window messages so the label text set just above is drawn before
                ' this row's blocking session work starts.
                My.Application.DoEvents()
                '####################
                Try
                    '####################
                    Module_LogowanieAutomatyczne.JK_OPT_Sesja = Module_LogowanieAutomatyczne.JK_OPT_Login.CreateSession()
                    '####################
                    Dim _ZapisKB As OP_KASBOLib.ZapisKB = JK_OPT_Sesja.CreateObject("CDN.ZapisyKB").AddNew
                    '####################
                    Dim _Numerator As OP_KASBOLib.NumeratorClass = _ZapisKB.Numerator
                    '####################
                    With _ZapisKB
                        ' The nested handlers split failures three ways. A failure assigning
                        ' Rachunek is logged as exRachunki. A failure in any later step, up to and
                        ' including Save, is logged as exRaportyKB. A failure creating the session
                        ' or the new entry reaches the outermost handler.
                        Try
                            ' Single quotes in the akronim are doubled so the value stays one
                            ' literal inside the filter, and & "" turns a Nothing akronim into an
                            ' empty string.
                            _ZapisKB.Rachunek = JK_OPT_Sesja.CreateObject("CDN.Rachunki").Item(" Bra_Akronim = '" & (_Bra_Akronim & "").Replace("'", "''") & "' ")
                            '####################
                            _ZapisKB.RaportKB = JK_OPT_Sesja.CreateObject("cdn.RaportyKB").Item(" BRp_BRpID = " & _BRp_BRpID & " ")
                            '####################
                            Try
                                ' A positive amount selects the KP definition; zero or a negative
                                ' amount selects KW. For example, 150.00 gives KP, while -20.00 or
                                ' 0 gives KW. Next, the party account is trimmed and its spaces
                                ' and dashes are removed, so "12 1050-0000" becomes "1210500000"
                                ' before it is matched against SPL_RachunekNr0.
                                _ZapisKB.DefinicjaDokumentu = JK_OPT_Sesja.CreateObject("CDN.DefinicjeDokumentow").Item(" DDf_Symbol = '" & IIf(_R("Kwota ") > 0, "KP", "KW") & "' ")
                                '####################
                                'Sprawdzamy czy Nr konta istnieje w CDN.SchematPlatnosci
                                '####################
                                Dim _Nr_Kontrahenta_z_XLS As String = (_R("Rachunek strony operacji") & "").ToString.Trim.Replace(" ", "").Replace("-", "")
                                '####################
                                If _Nr_Kontrahenta_z_XLS.Trim <> "" Then
                                    '####################
                                    Dim _SchematPlatnosci As DataTable = JK_Bibliotekax_4.Module_JK_Tabele.Tabela_Select("SPL_PodmiotTyp, SPL_PodmiotID, SPL_RachunekNr, SPL_RachunekNr0", "CDN.SchematPlatnosci", "(SPL_RachunekNr0 = N'" & _Nr_Kontrahenta_z_XLS.Replace("'", "''") & "')", "")
                                    ' Any failure inside this Try sends the row to the
                                    ' !NIEOKREŚLONY! fallback. That includes Rows(0) on an empty
                                    ' result when no schedule row has this account.
                                    Try
                                        ' If the account appears more than once, only the first
                                        ' matching row is used. A type other than 1 or 3 matches
                                        ' no Case, leaves Podmiot unset, and the row goes straight
                                        ' on to the description and save.
                                        Select Case CInt(_SchematPlatnosci.Rows(0).Item("SPL_PodmiotTyp"))

                                            ' Type 1 uses SPL_PodmiotID directly as Knt_KntID.
                                            Case 1
                                                '####################
                                                JK_Bibliotekax_4.Module_Form_Status.Form_Status_Dodaj_Opis("Szukam kontrahenta o Knt_KntID = " & _SchematPlatnosci.Rows(0)("SPL_PodmiotID") & " i SPL_RachunekNr0 = " & _Nr_Kontrahenta_z_XLS)
                                                .PodTypZrodla = 1
                                                _ZapisKB.Podmiot = JK_OPT_Sesja.CreateObject("CDN.Kontrahenci").item(" Knt_KntID = " & _SchematPlatnosci.Rows(0)("SPL_PodmiotID") & " ")

                                            ' Type 3 treats SPL_PodmiotID as PRE_PreID and takes
                                            ' several hops: the PracEtaty row gives PRE_PraId,
                                            ' which gives the employee, whose history record gives
                                            ' the subject.
                                            Case 3
                                                '####################
                                                JK_Bibliotekax_4.Module_Form_Status.Form_Status_Dodaj_Opis("Szukam pracownika o PRE_PreID = " & _SchematPlatnosci.Rows(0)("SPL_PodmiotID") & " i SPL_RachunekNr0 = " & _Nr_Kontrahenta_z_XLS)
                                                ' An empty result here makes Rows(0) throw in the
                                                ' employee lookup below, which sends the row to the
                                                ' fallback before PodTypZrodla is changed.
                                                Dim Tabela_PRE As DataTable = JK_Bibliotekax_4.Module_JK_Tabele.Tabela_Select("PRE_Kod, PRE_PraId", "CDN.PracEtaty", " PRE_PreID = " & _SchematPlatnosci.Rows(0)("SPL_PodmiotID"), "")
                                                '####################
                                                Dim Pracownicy As CDNPrac.Pracownicy = JK_OPT_Sesja.CreateObject("CDN.Pracownicy")
                                                Dim Pracownik As CDNPrac.PracownikClass = Pracownicy.Item(" Pra_PraID = " & Tabela_PRE.Rows(0)("PRE_PraId"))
                                                ' From the employee's history records, the one whose
                                                ' Pre_dataDo equals '2999-12-31' is selected.
                                                Dim Aktualne_Dane As CDNPrac.HistoriaClass = Pracownik.Historia.Item("Pre_dataDo = '2999-12-31'")
                                                '####################
                                                .PodTypZrodla = 3
                                                ' The history record, not the employee object, is
                                                ' stored as the subject.
                                                .Podmiot = Aktualne_Dane
                                                '####################
                                                JK_Bibliotekax_4.Module_JK_Funkcje.oo()
                                                '####################
                                        End Select
                                        '####################
                                    Catch ex As Exception
                                        ' The fallback keeps the entry instead of dropping it. The
                                        ' subject becomes type 1 with Knt_Kod !NIEOKREŚLONY!, and
                                        ' the party text from the row is copied into the name
                                        ' fields so the real party still shows on the entry.
                                        JK_Bibliotekax_4.Module_Form_Status.Form_Status_Dodaj_Opis("#PBrak kontrahenta z rachunkiem " & _Nr_Kontrahenta_z_XLS & ", użyję kontrahenta !NIEOKREŚLONY!")
                                        '####################
                                        .PodTypZrodla = 1
                                        _ZapisKB.Podmiot = JK_OPT_Sesja.CreateObject("CDN.Kontrahenci").item("Knt_Kod = '!NIEOKREŚLONY!'")
                                        ' The text is split into three 50-character slices. For
                                        ' example, a 120-character name gives Nazwa1 characters
                                        ' 1-50, Nazwa2 51-100 and Nazwa3 101-120, and anything
                                        ' past 150 is dropped. Mid returns an empty string when
                                        ' the start is past the end, so short names leave Nazwa2
                                        ' and Nazwa3 empty.
                                        .Nazwa1 = Mid(_R("Dane strony operacji") & "", 1, 50)
                                        .Nazwa2 = Mid(_R("Dane strony operacji") & "", 51, 50)
                                        .Nazwa3 = Mid(_R("Dane strony operacji") & "", 101, 50)

                                    End Try
                                Else
                                    '####################
                                    JK_Bibliotekax_4.Module_Form_Status.Form_Status_Dodaj_Opis("#PPusty numeru rachunku, użyję kontrahenta !NIEOKREŚLONY!")
                                    '####################
                                    .PodTypZrodla = 1
                                    ' An account that is empty after normalization skips the table
                                    ' lookup and gets the same fallback as a failed lookup.
                                    _ZapisKB.Podmiot = JK_OPT_Sesja.CreateObject("CDN.Kontrahenci").item("Knt_Kod = '!NIEOKREŚLONY!'")
                                    .Nazwa1 = Mid(_R("Dane strony operacji") & "", 1, 50)
                                    .Nazwa2 = Mid(_R("Dane strony operacji") & "", 51, 50)
                                    .Nazwa3 = Mid(_R("Dane strony operacji") & "", 101, 50)
                                    '####################
                                End If
                                '####################
                                .Opis = _R("Tytuł operacji") & ""
                                '####################
                                Try
                                    ' The date is assigned as read from the row.
                                    .DataDok = _R("Data operacji")
                                Catch ex As Exception
                                    ' If the date cannot be assigned, the error is logged and the
                                    ' entry still goes on to amount, direction and save.
                                    JK_Bibliotekax_4.Module_JK_Funkcje.oo()
                                    JK_Bibliotekax_4.Module_Form_Status.Form_Status_Dodaj_Opis("#CBłąd (DataDok) : " & ex.Message)
                                End Try
                                ' The amount is stored unsigned, and its sign moves into Kierunek.
                                ' For example, -250.50 gives Kwota 250.50.
                                .Kwota = Math.Abs(_R("Kwota "))
                                ' Zero counts as outgoing here (Kierunek -1), matching the KW
                                ' choice above. After Save, the status message takes S for
                                ' Kierunek 1 and N otherwise, with the full number read from the
                                ' numerator.
                                .Kierunek = IIf(_R("Kwota ") > 0, 1, -1)
                                '####################
                                JK_OPT_Sesja.[Save]()
                                '####################
                                JK_Bibliotekax_4.Module_Form_Status.Form_Status_Dodaj_Opis("#" & IIf(.Kierunek = 1, "S", "N") & "Dodano zapis KB (" & _Numerator.NumerPelny & ") na kwotę: " & Math.Abs(_R("Kwota ")))
                                '####################
                            Catch ex As Exception
                                JK_Bibliotekax_4.Module_JK_Funkcje.oo()
                                ' Errors logged here arise after the register was found; if one
                                ' comes before Save, the entry is not saved. Either way the loop
                                ' continues with the next row.
                                JK_Bibliotekax_4.Module_Form_Status.Form_Status_Dodaj_Opis("#CBłąd (exRaportyKB): " & ex.Message)
                            End Try
                        Catch ex As Exception
                            ' Only a failure assigning Rachunek reaches this handler.
                            JK_Bibliotekax_4.Module_Form_Status.Form_Status_Dodaj_Opis("#CBłąd (exRachunki): " & ex.Message)
                            '####################
                        End Try
                    End With
                Catch ex As Exception
                    ' When the exception has an inner exception, its message is added on its own
                    ' line after the outer message.
                    If Not IsNothing(ex.InnerException) Then
                        JK_Bibliotekax_4.Module_Form_Status.Form_Status_Dodaj_Opis("#CBłąd generowania zapisu!" & vbNewLine & "proponuję sprawdzić czy zakres dat jest poprawny i czy raport jest otwarty." & vbNewLine & vbNewLine & ex.Message & vbNewLine & ex.InnerException.Message)
                    Else
                        JK_Bibliotekax_4.Module_Form_Status.Form_Status_Dodaj_Opis("#CBłąd generowania zapisu!" & vbNewLine & "proponuję sprawdzić czy zakres dat jest poprawny i czy raport jest otwarty." & vbNewLine & vbNewLine & ex.Message)
                    End If
                End Try
                '####################
            Next
            '####################
            JK_Bibliotekax_4.JK_Module_Optima.Wylogowanie()
            '####################
            My.Application.DoEvents()
        End If

        '####################
        Form1.TSL_Status.Text = ""
        '####################
    End Sub

    ''' <summary>
    ''' Follows the same flow as the XLS method, but is driven by the MT940 statements in Wyciagi
    ''' and walks every item of every statement. Direction comes from the item's own Kierunek, not
    ''' from the sign of its amount. The fallback name fields and the description are built from the
    ''' item's account number and its first description line.
    ''' </summary>
    Public Sub JK_ING_KB_Dodaj_ZapisKB_XML(_Bra_Akronim As String, _BRp_BRpID As Integer)

        ' Wyciagi_Pozycje_Length gates the body and supplies the count line. With zero, no session
        ' is opened and no logout happens.
        If Wyciagi.Wyciagi_Pozycje_Length > 0 Then

            JK_Bibliotekax_4.Module_Form_Status.Form_Status_Dodaj_Opis(IIf(JK_Bibliotekax_4.Module_JK_Licencja._Czy_Wersja_Demo, "#C", "") & "Liczba zapisów do przeniesienia: " & Wyciagi.Wyciagi_Pozycje_Length & IIf(JK_Bibliotekax_4.Module_JK_Licencja._Czy_Wersja_Demo, " - wersja DEMO przenosi max 10 zapisów.", ""))

            '####################

            Dim JK_Licznik_Wyciagow As Integer = 0
            For Each JK_Wyciag As JK_Bibliotekax_4.Module_JK_MT940.JK_MT940_Wyciagi.JK_MT940_Wyciag In Wyciagi.Wyciagi
                For Each _WP As JK_Bibliotekax_4.Module_JK_MT940.JK_MT940_Wyciagi.JK_MT940_Wyciag.JK_MT940_Pozycja_Wyciagu In JK_Wyciag.Pozycje_Wyciagu
                    JK_Licznik_Wyciagow = JK_Licznik_Wyciagow + 1
                    ' The counter spans all statements, but Exit For leaves only the inner loop.
                    ' After the 10th item, each later statement still starts, raises the counter
                    ' once and exits, so the demo licence still allows at most 10 entries in
                    ' total.
                    If JK_Bibliotekax_4.Module_JK_Licencja._Czy_Wersja_Demo And JK_Licznik_Wyciagow > 10 Then Exit For
                    '####################
                    JK_Bibliotekax_4.Module_Form_Status.Form_Status_Dodaj_Opis("Generuję zapisy dla kontrahenta: " & _WP.Rachunek_Klienta)
                    '####################
                    Form1.TSL_Status.Text = "Generuję zapisy dla kontrahenta: " & vbNewLine & _WP.Rachunek_Klienta
                    ' Pumps window messages so the label showing the item's account number is
                    ' drawn before the blocking work.
                    My.Application.DoEvents()
                    '####################
                    Try
                        '####################
                        Module_LogowanieAutomatyczne.JK_OPT_Sesja = Module_LogowanieAutomatyczne.JK_OPT_Login.CreateSession()
                        '####################
                        Dim _ZapisKB As OP_KASBOLib.ZapisKB = JK_OPT_Sesja.CreateObject("CDN.ZapisyKB").AddNew
                        '####################
                        Dim _Numerator As OP_KASBOLib.NumeratorClass = _ZapisKB.Numerator
                        '####################
                        With _ZapisKB
                            Try
                                ' The register and the report are looked up again for every item,
                                ' in the session just created for it.
                                _ZapisKB.Rachunek = JK_OPT_Sesja.CreateObject("CDN.Rachunki").Item(" Bra_Akronim = '" & (_Bra_Akronim & "").Replace("'", "''") & "' ")
                                '####################
                                _ZapisKB.RaportKB = JK_OPT_Sesja.CreateObject("cdn.RaportyKB").Item(" BRp_BRpID = " & _BRp_BRpID & " ")
                                '####################
                                Try
                                    ' KP is chosen when the item's Kierunek equals
                                    ' Kierunek_Kwoty._1_W, and KW for any other value; the
                                    ' amount's sign plays no part.
                                    _ZapisKB.DefinicjaDokumentu = JK_OPT_Sesja.CreateObject("CDN.DefinicjeDokumentow").Item(" DDf_Symbol = '" & IIf(_WP.Kierunek = JK_Bibliotekax_4.Module_JK_MT940.JK_MT940_Wyciagi.JK_MT940_Wyciag.JK_MT940_Pozycja_Wyciagu.Kierunek_Kwoty._1_W, "KP", "KW") & "' ")
                                    '####################
                                    'Sprawdzamy czy Nr konta istnieje w CDN.SchematPlatnosci
                                    '####################
                                    Dim _Nr_Kontrahenta_z_XML As String = (_WP.Rachunek_Klienta & "").Trim.Replace(" ", "").Replace("-", "")
                                    '####################
                                    If _Nr_Kontrahenta_z_XML.Trim <> "" Then
                                        '####################
                                        Dim _SchematPlatnosci As DataTable = JK_Bibliotekax_4.Module_JK_Tabele.Tabela_Select("SPL_PodmiotTyp, SPL_PodmiotID, SPL_RachunekNr, SPL_RachunekNr0", "CDN.SchematPlatnosci", "(SPL_RachunekNr0 = N'" & _Nr_Kontrahenta_z_XML.Replace("'", "''") & "')", "")
                                        Try
                                            ' As in the XLS method, only the first schedule row
                                            ' counts, and an empty result throws into the
                                            ' fallback.
                                            Select Case CInt(_SchematPlatnosci.Rows(0).Item("SPL_PodmiotTyp"))

                                                Case 1
                                                    '####################
                                                    JK_Bibliotekax_4.Module_Form_Status.Form_Status_Dodaj_Opis("Szukam kontrahenta o Knt_KntID = " & _SchematPlatnosci.Rows(0)("SPL_PodmiotID") & " i SPL_RachunekNr0 = " & _Nr_Kontrahenta_z_XML)
                                                    .PodTypZrodla = 1
                                                    _ZapisKB.Podmiot = JK_OPT_Sesja.CreateObject("CDN.Kontrahenci").item(" Knt_KntID = " & _SchematPlatnosci.Rows(0)("SPL_PodmiotID") & " ")

                                                Case 3
                                                    '####################
                                                    JK_Bibliotekax_4.Module_Form_Status.Form_Status_Dodaj_Opis("Szukam pracownika o PRE_PreID = " & _SchematPlatnosci.Rows(0)("SPL_PodmiotID") & " i SPL_RachunekNr0 = " & _Nr_Kontrahenta_z_XML)
                                                    ' PRE_PreID leads to PRE_PraId, which selects the
                                                    ' employee whose history supplies the subject.
                                                    Dim Tabela_PRE As DataTable = JK_Bibliotekax_4.Module_JK_Tabele.Tabela_Select("PRE_Kod, PRE_PraId", "CDN.PracEtaty", " PRE_PreID = " & _SchematPlatnosci.Rows(0)("SPL_PodmiotID"), "")
                                                    '####################
                                                    Dim Pracownicy As CDNPrac.Pracownicy = JK_OPT_Sesja.CreateObject("CDN.Pracownicy")
                                                    Dim Pracownik As CDNPrac.PracownikClass = Pracownicy.Item(" Pra_PraID = " & Tabela_PRE.Rows(0)("PRE_PraId"))
                                                    Dim Aktualne_Dane As CDNPrac.HistoriaClass = Pracownik.Historia.Item("Pre_dataDo = '2999-12-31'")
                                                    '####################
                                                    .PodTypZrodla = 3
                                                    .Podmiot = Aktualne_Dane
                                                    '####################
                                                    JK_Bibliotekax_4.Module_JK_Funkcje.oo()
                                                    '####################
                                            End Select
                                            '####################
                                        Catch ex As Exception
                                            JK_Bibliotekax_4.Module_Form_Status.Form_Status_Dodaj_Opis("#PBrak kontrahenta z rachunkiem " & _Nr_Kontrahenta_z_XML & ", użyję kontrahenta !NIEOKREŚLONY!")
                                            '####################
                                            .PodTypZrodla = 1
                                            _ZapisKB.Podmiot = JK_OPT_Sesja.CreateObject("CDN.Kontrahenci").item("Knt_Kod = '!NIEOKREŚLONY!'")
                                            ' In this method, the fallback name fields receive the
                                            ' item's account number text, split into 50-character
                                            ' slices.
                                            .Nazwa1 = Mid(_WP.Rachunek_Klienta & "", 1, 50)
                                            .Nazwa2 = Mid(_WP.Rachunek_Klienta & "", 51, 50)
                                            .Nazwa3 = Mid(_WP.Rachunek_Klienta & "", 101, 50)

                                        End Try
                                    Else
                                        '####################
                                        JK_Bibliotekax_4.Module_Form_Status.Form_Status_Dodaj_Opis("#PPusty numeru rachunku, użyję kontrahenta !NIEOKREŚLONY!")
                                        '####################
                                        .PodTypZrodla = 1
                                        ' An empty normalized account skips the lookup and gets
                                        ' the same fallback.
                                        _ZapisKB.Podmiot = JK_OPT_Sesja.CreateObject("CDN.Kontrahenci").item("Knt_Kod = '!NIEOKREŚLONY!'")
                                        .Nazwa1 = Mid(_WP.Rachunek_Klienta & "", 1, 50)
                                        .Nazwa2 = Mid(_WP.Rachunek_Klienta & "", 51, 50)
                                        .Nazwa3 = Mid(_WP.Rachunek_Klienta & "", 101, 50)
                                        '####################
                                    End If
                                    '####################
                                    .Opis = IIf(.Podmiot.ID = 1, _Nr_Kontrahenta_z_XML & vbNewLine, "") & _WP.Opisy_Pozycji(0) & ""
                                    '####################
                                    Try
                                        ' Opis, set just before, puts the normalized account and a
                                        ' line break ahead of Opisy_Pozycji(0) only when the
                                        ' subject's ID is 1; otherwise it is that description line
                                        ' alone. The booking date becomes DataDok, and a failure
                                        ' here is logged while the entry continues.
                                        .DataDok = _WP.Data_Ksiegowania
                                    Catch ex As Exception
                                        JK_Bibliotekax_4.Module_JK_Funkcje.oo()
                                        JK_Bibliotekax_4.Module_Form_Status.Form_Status_Dodaj_Opis("#CBłąd (DataDok) : " & ex.Message)
                                    End Try
                                    ' Kwota is stored unsigned, and Kierunek is copied from the
                                    ' item unchanged. The S/N prefix in the message after Save
                                    ' depends on whether that value equals 1.
                                    .Kwota = Math.Abs(_WP.Kwota)
                                    .Kierunek = _WP.Kierunek
                                    '####################
                                    JK_OPT_Sesja.[Save]()
                                    '####################
                                    JK_Bibliotekax_4.Module_Form_Status.Form_Status_Dodaj_Opis("#" & IIf(.Kierunek = 1, "S", "N") & "Dodano zapis KB (" & _Numerator.NumerPelny & ") na kwotę: " & Math.Abs(_WP.Kwota))
                                    '####################
                                Catch ex As Exception
                                    JK_Bibliotekax_4.Module_JK_Funkcje.oo()
                                    ' Covers failures after the register was found, including
                                    ' subject, description and save. The item is logged and the
                                    ' next one follows.
                                    JK_Bibliotekax_4.Module_Form_Status.Form_Status_Dodaj_Opis("#CBłąd (exRaportyKB): " & ex.Message)
                                End Try
                            Catch ex As Exception
                                ' Reached only when Rachunek cannot be assigned for this item.
                                JK_Bibliotekax_4.Module_Form_Status.Form_Status_Dodaj_Opis("#CBłąd (exRachunki): " & ex.Message)
                                '####################
                            End Try
                        End With
                    Catch ex As Exception
                        ' Session or AddNew failures arrive here. The inner exception's message is
                        ' appended when present.
                        If Not IsNothing(ex.InnerException) Then
                            JK_Bibliotekax_4.Module_Form_Status.Form_Status_Dodaj_Opis("#CBłąd generowania zapisu!" & vbNewLine & "proponuję sprawdzić czy zakres dat jest poprawny i czy raport jest otwarty." & vbNewLine & vbNewLine & ex.Message & vbNewLine & ex.InnerException.Message)
                        Else
                            JK_Bibliotekax_4.Module_Form_Status.Form_Status_Dodaj_Opis("#CBłąd generowania zapisu!" & vbNewLine & "proponuję sprawdzić czy zakres dat jest poprawny i czy raport jest otwarty." & vbNewLine & vbNewLine & ex.Message)
                        End If
                    End Try
                    '####################
                Next
            Next
            '####################
            JK_Bibliotekax_4.JK_Module_Optima.Wylogowanie()
            '####################
            My.Application.DoEvents()
        End If

        '####################
        Form1.TSL_Status.Text = ""
        '####################
    End Sub
End Module
