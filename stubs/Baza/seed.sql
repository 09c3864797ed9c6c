-- Stand-in company data: registers (one inactive) with reports, the KP/KW definitions, the
-- customers (ID 1 is !NIEOKREŚLONY!), an employee with an ended and a current employment, and
-- payment schemes linking one account to the customer and one to the employee.
INSERT INTO CDN.BnkRachunki (BRa_Akronim, BRa_Nazwa, BRa_Nieaktywny) VALUES
  ('ING', 'Rachunek ING', 0), ('BANK', 'Rachunek Santander', 0), ('STARY', 'Rachunek zamknięty', 1);
INSERT INTO CDN.BnkRaporty (BRp_BRaID, BRp_NumerPelny) VALUES
  (1, 'ING/2026/001'), (2, 'BANK/2026/002'), (2, 'BANK/2026/001'), (3, 'STARY/2020/001');
INSERT INTO CDN.DokDefinicje (DDf_Symbol, DDf_Nazwa) VALUES ('KP', 'Wpłata'), ('KW', 'Wypłata');
INSERT INTO CDN.Kontrahenci (Knt_Kod, Knt_Nazwa1) VALUES ('!NIEOKREŚLONY!', 'Kontrahent nieokreślony'), ('ALFA', 'Alfa sp. z o.o.');
INSERT INTO CDN.PracKod (Pra_Kod) VALUES ('KOWALSKI');
INSERT INTO CDN.PracEtaty (PRE_PraID, PRE_Kod, PRE_DataOd, PRE_DataDo) VALUES
  (1, 'KOWALSKI', '2015-01-01', '2020-12-31'), (1, 'KOWALSKI', '2021-01-01', '2999-12-31');
INSERT INTO CDN.SchematPlatnosci (SPL_PodmiotTyp, SPL_PodmiotID, SPL_RachunekNr, SPL_RachunekNr0) VALUES
  (1, 2, '11 1020 0000 0000 0000 0000 0001', '11102000000000000000000001'),
  (3, 1, '22 1050 0000 0000 0000 0000 0002', '22105000000000000000000002');
