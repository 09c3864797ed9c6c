''' <summary>
''' Logs on to Optima for the import, in the company database chosen at start.
''' </summary>
Module Module_LogowanieAutomatyczne
    Public JK_OPT_Login As CDNBase.Login
    Public JK_OPT_Sesja As CDNBase.AdoSession

    ''' <summary>
    ''' Logs on to Optima for the given modules, in _Firma or, when it is Nothing, in the company
    ''' database chosen at start. True when logged on; otherwise the reason is shown and False
    ''' returned.
    ''' </summary>
    Public Function JK_CDN_LogowanieAutomatyczne(_Moduly As String, _Firma As String) As Boolean
        Try
            JK_OPT_Login = New CDNBase.Application().Login(If(_Firma, JK_Bibliotekax_4.Module_JK_Tabele._Polaczenie))
            Return True
        Catch ex As Exception
            JK_Bibliotekax_4.Module_Komunikat.JK_Komunikat(JK_Bibliotekax_4.JK_Funkcje_Graficzne._Tlo._Niebieskie, JK_Bibliotekax_4.JK_Funkcje_Graficzne._Ikona._Error, "Błąd logowania do Optimy (" & _Moduly & ")", ex.Message, "", JK_Bibliotekax_4.JK_Funkcje_Graficzne._Button_Ikona._OK, "", JK_Bibliotekax_4.JK_Funkcje_Graficzne._Button_Ikona._Brak, True, -1, DialogResult.OK, -1, "", JK_Bibliotekax_4.JK_Funkcje_Graficzne._Button_Ikona._Brak)
            Return False
        End Try
    End Function
End Module
