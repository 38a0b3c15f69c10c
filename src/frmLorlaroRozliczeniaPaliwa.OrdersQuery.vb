' Reads documents of type 308 from the Optima SQL Server database (CDN schema) for the date range
' picked in the form's WydanieDateStart and WydanieDateEnd controls, and keeps the result in the
' form-level tmpViewOptima table. The date pickers are turned into text of the form "yyyy-MM-dd
' HH:mm:ss", and that text is put into hand-written T-SQL templates by plain string replacement of
' the [DATA_START] and [DATA_END] placeholders. Each template joins document headers with
' warehouse, contractor, related-document and line-item tables. Each template also flattens
' per-document attribute rows into single text columns. Only the template assigned to querry just
' before the call is sent to the server.
Imports System.Data.SqlClient
Imports xenix
Imports System.IO
Imports xenix.sql

Partial Public Class frmLorlaroRozliczeniaPaliwa

    ''' <summary>
    ''' Fills tmpViewOptima with one row per document line item for the picked range. The method
    ''' returns nothing, so other members of the form must read tmpViewOptima after this Sub has
    ''' finished. Each call runs the query again and replaces the previous result.
    ''' </summary>
    Private Sub PobierzZamowieniaOptima()
        ' The initial literal is replaced from the date picker below, so only its shape matters:
        ' date, space, time, in the form that CONVERT style 120 parses.
        Dim dataPoczatkowa As String = "2022-08-01 00:00:00"
        ' Like the start value, it is replaced below, and it shows the end-of-day time that the
        ' picker-derived value receives.
        Dim dataKoncowa As String = "2022-08-31 23:59:59"

        ' Only the date part of the picker is kept, and midnight is appended so that the whole
        ' first day is inside the range. The "yyyy-MM-dd" pattern must stay in step with style 120
        ' in the SQL, or Convert(DATETIME, ...) will fail or read the date wrongly.
        dataPoczatkowa = WydanieDateStart.Value.ToString("yyyy-MM-dd") & " 00:00:00"
        ' The end gets 23:59:59 because BETWEEN is inclusive, so records on the last selected day
        ' up to that second still fall inside the range.
        dataKoncowa = WydanieDateEnd.Value.ToString("yyyy-MM-dd") & " 23:59:59"

        ' Holds the SQL text that is finally sent to the server.
        Dim querry As String
        ' A row-numbered variant that returns only document ids.
        Dim querryMatrixList As String
        ' A variant filtered on TrN_ZwroconoCalaIlosc and on a start date only.
        Dim querryMatrixView As String
        ' The template that supplies the text actually executed below.
        Dim querryView As String
        ' Header-level template keyed by a list of document ids. Each Attr_N column packs every
        ' CDN.DokAtrybuty value of attribute N for the document into one string. FOR XML PATH('')
        ' concatenates the rows and ends each value with CHAR(10). An empty value becomes
        ' '{pusty}', and CHAR(13) is stripped so that it does not appear as an XML character
        ' reference. The outer CASE then drops the last newline: values "A" and "B" become "A\nB".
        ' A document with no such attribute gives NULL. FNSG_Attr_N picks a single value with MIN;
        ' attribute 14 uses MAX, so that value matches the first entry of its DESC-ordered list.
        querry = "
                                         SELECT TrN_TrNId, TRN_Numerpelny, TrN_NumerString, TrN_NumerNr, TrN_Anulowany, TRN_Numerobcy, TRN_Dataope, TRN_Datawys, MAG_Symbol, Odb.Pod_Kod AS Knt_OdbKod, TrN_PodAdres2, TRN_Opis, TRN_Razembrutto, AwZ_Numer, (SELECT 
CASE WHEN AttrVal_8 like '%' + CHAR(10) 
THEN LEFT(AttrVal_8, LEN(AttrVal_8) - 1)
ELSE AttrVal_8
END
FROM (
        Select (
SELECT  CASE
WHEN DAt_WartoscTxt
LIKE ''
THEN '{pusty}' + CHAR(10)
ELSE
REPLACE(
DAt_WartoscTxt
,CHAR(13),'') + CHAR(10)
END
FROM    CDN.DokAtrybuty
WHERE   DAt_TrNId = TrN_TrNId AND DAt_DeAId = 8  
FOR XML PATH('')
) AS AttrVal_8
     ) AS AttrSubQ_8
) AS Attr_8, (
SELECT MIN(
CASE
WHEN DAt_WartoscTxt
LIKE ''
THEN '{pusty}'
ELSE
REPLACE(
DAt_WartoscTxt
,CHAR(13),'')
END
)
FROM CDN.DokAtrybuty
WHERE DAt_TrNId = TrN_TrNId AND DAt_DeAId = 8
) AS FNSG_Attr_8, (SELECT 
CASE WHEN AttrVal_11 like '%' + CHAR(10) 
THEN LEFT(AttrVal_11, LEN(AttrVal_11) - 1)
ELSE AttrVal_11
END
FROM (
        Select (
SELECT  CASE
WHEN DAt_WartoscTxt
LIKE ''
THEN '{pusty}' + CHAR(10)
ELSE
REPLACE(
DAt_WartoscTxt
,CHAR(13),'') + CHAR(10)
END
FROM    CDN.DokAtrybuty
WHERE   DAt_TrNId = TrN_TrNId AND DAt_DeAId = 11  
FOR XML PATH('')
) AS AttrVal_11
     ) AS AttrSubQ_11
) AS Attr_11, (
SELECT MIN(
CASE
WHEN DAt_WartoscTxt
LIKE ''
THEN '{pusty}'
ELSE
REPLACE(
DAt_WartoscTxt
,CHAR(13),'')
END
)
FROM CDN.DokAtrybuty
WHERE DAt_TrNId = TrN_TrNId AND DAt_DeAId = 11
) AS FNSG_Attr_11, (SELECT 
CASE WHEN AttrVal_14 like '%' + CHAR(10) 
THEN LEFT(AttrVal_14, LEN(AttrVal_14) - 1)
ELSE AttrVal_14
END
FROM (
        Select (
SELECT  CASE
WHEN DAt_WartoscTxt
LIKE ''
THEN '{pusty}' + CHAR(10)
ELSE
REPLACE(
DAt_WartoscTxt
,CHAR(13),'') + CHAR(10)
END
FROM    CDN.DokAtrybuty
WHERE   DAt_TrNId = TrN_TrNId AND DAt_DeAId = 14  ORDER BY 
CASE
WHEN DAt_WartoscTxt
LIKE ''
THEN '{pusty}' + CHAR(10)
ELSE
REPLACE(
DAt_WartoscTxt
,CHAR(13),'') + CHAR(10)
END DESC
FOR XML PATH('')
) AS AttrVal_14
     ) AS AttrSubQ_14
) AS Attr_14, (
SELECT MAX(
CASE
WHEN DAt_WartoscTxt
LIKE ''
THEN '{pusty}'
ELSE
REPLACE(
DAt_WartoscTxt
,CHAR(13),'')
END
)
FROM CDN.DokAtrybuty
WHERE DAt_TrNId = TrN_TrNId AND DAt_DeAId = 14
) AS FNSG_Attr_14, (SELECT 
CASE WHEN AttrVal_15 like '%' + CHAR(10) 
THEN LEFT(AttrVal_15, LEN(AttrVal_15) - 1)
ELSE AttrVal_15
END
FROM (
        Select (
SELECT  CASE
WHEN DAt_WartoscTxt
LIKE ''
THEN '{pusty}' + CHAR(10)
ELSE
REPLACE(
DAt_WartoscTxt
,CHAR(13),'') + CHAR(10)
END
FROM    CDN.DokAtrybuty
WHERE   DAt_TrNId = TrN_TrNId AND DAt_DeAId = 15  
FOR XML PATH('')
) AS AttrVal_15
     ) AS AttrSubQ_15
) AS Attr_15, (
SELECT MIN(
CASE
WHEN DAt_WartoscTxt
LIKE ''
THEN '{pusty}'
ELSE
REPLACE(
DAt_WartoscTxt
,CHAR(13),'')
END
)
FROM CDN.DokAtrybuty
WHERE DAt_TrNId = TrN_TrNId AND DAt_DeAId = 15
) AS FNSG_Attr_15, (SELECT 
CASE WHEN AttrVal_45 like '%' + CHAR(10) 
THEN LEFT(AttrVal_45, LEN(AttrVal_45) - 1)
ELSE AttrVal_45
END
FROM (
        Select (
SELECT  CASE
WHEN DAt_WartoscTxt
LIKE ''
THEN '{pusty}' + CHAR(10)
ELSE
REPLACE(
DAt_WartoscTxt
,CHAR(13),'') + CHAR(10)
END
FROM    CDN.DokAtrybuty
WHERE   DAt_TrNId = TrN_TrNId AND DAt_DeAId = 45  ORDER BY 
CASE
WHEN DAt_WartoscTxt
LIKE ''
THEN '{pusty}' + CHAR(10)
ELSE
REPLACE(
DAt_WartoscTxt
,CHAR(13),'') + CHAR(10)
END ASC
FOR XML PATH('')
) AS AttrVal_45
     ) AS AttrSubQ_45
) AS Attr_45, (
SELECT MIN(
CASE
WHEN DAt_WartoscTxt
LIKE ''
THEN '{pusty}'
ELSE
REPLACE(
DAt_WartoscTxt
,CHAR(13),'')
END
)
FROM CDN.DokAtrybuty
WHERE DAt_TrNId = TrN_TrNId AND DAt_DeAId = 45
) AS FNSG_Attr_45, (SELECT 
CASE WHEN AttrVal_48 like '%' + CHAR(10) 
THEN LEFT(AttrVal_48, LEN(AttrVal_48) - 1)
ELSE AttrVal_48
END
FROM (
        Select (
SELECT  CASE
WHEN DAt_WartoscTxt
LIKE ''
THEN '{pusty}' + CHAR(10)
ELSE
REPLACE(
DAt_WartoscTxt
,CHAR(13),'') + CHAR(10)
END
FROM    CDN.DokAtrybuty
WHERE   DAt_TrNId = TrN_TrNId AND DAt_DeAId = 48  
FOR XML PATH('')
) AS AttrVal_48
     ) AS AttrSubQ_48
) AS Attr_48, (
SELECT MIN(
CASE
WHEN DAt_WartoscTxt
LIKE ''
THEN '{pusty}'
ELSE
REPLACE(
DAt_WartoscTxt
,CHAR(13),'')
END
)
FROM CDN.DokAtrybuty
WHERE DAt_TrNId = TrN_TrNId AND DAt_DeAId = 48
) AS FNSG_Attr_48, (SELECT 
CASE WHEN AttrVal_50 like '%' + CHAR(10) 
THEN LEFT(AttrVal_50, LEN(AttrVal_50) - 1)
ELSE AttrVal_50
END
FROM (
        Select (
SELECT  CASE
WHEN DAt_WartoscTxt
LIKE ''
THEN '{pusty}' + CHAR(10)
ELSE
REPLACE(
DAt_WartoscTxt
,CHAR(13),'') + CHAR(10)
END
FROM    CDN.DokAtrybuty
WHERE   DAt_TrNId = TrN_TrNId AND DAt_DeAId = 50  
FOR XML PATH('')
) AS AttrVal_50
     ) AS AttrSubQ_50
) AS Attr_50, (
SELECT MIN(
CASE
WHEN DAt_WartoscTxt
LIKE ''
THEN '{pusty}'
ELSE
REPLACE(
DAt_WartoscTxt
,CHAR(13),'')
END
)
FROM CDN.DokAtrybuty
WHERE DAt_TrNId = TrN_TrNId AND DAt_DeAId = 50
) AS FNSG_Attr_50, Pod.Pod_Nip AS Usr_Column1, tre_iloscjm AS Usr_Column2, cast(TrN_OdbMiasto as nvarchar)+', '+cast(TrN_odbulica as nvarchar)+' '+cast(TrN_OdbKodPocztowy as nvarchar)+' '+cast(TrN_OdbPoczta as nvarchar) AS Usr_Column4, tre_cenat AS Usr_Column5, trN_odbadres2 AS Usr_Column6, trn_odbtelefon AS Usr_Column7, (SELECT 
CASE WHEN AttrVal_55 like '%' + CHAR(10) 
THEN LEFT(AttrVal_55, LEN(AttrVal_55) - 1)
ELSE AttrVal_55
END
FROM (
        Select (
SELECT  CASE
WHEN DAt_WartoscTxt
LIKE ''
THEN '{pusty}' + CHAR(10)
ELSE
REPLACE(
DAt_WartoscTxt
,CHAR(13),'') + CHAR(10)
END
FROM    CDN.DokAtrybuty
WHERE   DAt_TrNId = TrN_TrNId AND DAt_DeAId = 55  
FOR XML PATH('')
) AS AttrVal_55
     ) AS AttrSubQ_55
) AS Attr_55, (
SELECT MIN(
CASE
WHEN DAt_WartoscTxt
LIKE ''
THEN '{pusty}'
ELSE
REPLACE(
DAt_WartoscTxt
,CHAR(13),'')
END
)
FROM CDN.DokAtrybuty
WHERE DAt_TrNId = TrN_TrNId AND DAt_DeAId = 55
) AS FNSG_Attr_55, TrN_PodNipE, TrN_PodNipKraj, REPLACE(TrN_PodNipE, '-', '') AS TrN_PodNip, TrE_TwrNazwa AS Usr_Column8, TrN_ZwrID, TrN_Rodzaj, TrN_Bufor, TrN_VaNId, TrN_DekId, TrN_TS_Export, TrN_RazemNetto, TrN_StatusInt, TrN_ZwroconoCalaIlosc, TrN_MagZrdId, TrN_PodId, DoR_DokumentId, AWZ_Bufor, TrN_eSklepStatusDostawy, TrN_eSklepStatusPlatnosci, TrN_eSklepId, TrN_eSklepSposobDostawyTyp, TrN_eSklepPunktOdbioruOsobistegoID, TrN_eSklepPaczkomatKodPaczki FROM CDN.TraNag A
                    LEFT OUTER JOIN CDN.Kategorie B ON B.KAT_Katid = A.TRN_Katid 
                    LEFT OUTER JOIN CDN.Magazyny C ON C.MAG_Magid = A.TRN_Magzrdid
                    LEFT OUTER JOIN CDN.DokRelacje REL ON REL.DoR_ParentId = A.TrN_TrNID AND REL.DoR_ParentTyp = 308 AND REL.DoR_DokumentTyp = 380 
                    LEFT OUTER JOIN CDN.Awizo AV ON REL.DoR_DokumentId = AV.AWZ_AWZID
                    LEFT OUTER JOIN CDN.PodmiotyView Pod ON Pod.Pod_PodId = A.TrN_PodId AND A.Trn_PodmiotTyp = Pod.Pod_PodmiotTyp
                    LEFT OUTER JOIN CDN.PodmiotyView Odb ON Odb.Pod_PodId = A.TrN_OdbId AND A.Trn_OdbiorcaTyp = Odb.Pod_PodmiotTyp
LEFT OUTER JOIN cdn.traelem AS UsrA ON A.TRN_TrnId=UsrA.Tre_TrNId WHERE TrN_TrNId IN ([LISTA_DOK_ID]) 

                                     "

        ' Numbers type-308 documents whose TrN_DataOpe is in the range. The order used is the
        ' smallest value of attribute 45, then warehouse symbol, the largest value of attribute
        ' 14, issue date and document number parts. Only rows numbered 1 to 37 are kept. Because
        ' the line-item join is a LEFT OUTER JOIN, a document with three items gets three numbered
        ' rows, so the 37 rows can cover fewer than 37 distinct documents.
        querryMatrixList = "
                                              SELECT TrN_TrNId FROM
(
	SELECT TrN_TrNId, ROW_NUMBER() OVER(ORDER BY (
SELECT MIN(
CASE
WHEN DAt_WartoscTxt
LIKE ''
THEN '{pusty}'
ELSE
REPLACE(
DAt_WartoscTxt
,CHAR(13),'')
END
)
FROM CDN.DokAtrybuty
WHERE DAt_TrNId = TrN_TrNId AND DAt_DeAId = 45
), MAG_Symbol, (
SELECT MIN(
CASE
WHEN DAt_WartoscTxt
LIKE ''
THEN '{pusty}'
ELSE
REPLACE(
DAt_WartoscTxt
,CHAR(13),'')
END
)
FROM CDN.DokAtrybuty
WHERE DAt_TrNId = TrN_TrNId AND DAt_DeAId = 14
), TRN_Datawys, TrN_NumerString, TrN_NumerNr, TrN_Anulowany) AS [KeyRowNumber] FROM 
	CDN.TraNag A
                    LEFT OUTER JOIN CDN.Kategorie B ON B.KAT_Katid = A.TRN_Katid 
                    LEFT OUTER JOIN CDN.Magazyny C ON C.MAG_Magid = A.TRN_Magzrdid
                    LEFT OUTER JOIN CDN.DokRelacje REL ON REL.DoR_ParentId = A.TrN_TrNID AND REL.DoR_ParentTyp = 308 AND REL.DoR_DokumentTyp = 380 
                    LEFT OUTER JOIN CDN.Awizo AV ON REL.DoR_DokumentId = AV.AWZ_AWZID
                    LEFT OUTER JOIN CDN.PodmiotyView Pod ON Pod.Pod_PodId = A.TrN_PodId AND A.Trn_PodmiotTyp = Pod.Pod_PodmiotTyp
                    LEFT OUTER JOIN CDN.PodmiotyView Odb ON Odb.Pod_PodId = A.TrN_OdbId AND A.Trn_OdbiorcaTyp = Odb.Pod_PodmiotTyp
LEFT OUTER JOIN cdn.traelem AS UsrA ON A.TRN_TrnId=UsrA.Tre_TrNId WHERE ((TrN_TypDokumentu = 308) AND ((TrN_DataOpe BETWEEN Convert(DATETIME,'[DATA_START]',120) AND Convert(DATETIME,'[DATA_END]',120)))) 
) AS [RowNumberTable] WHERE [RowNumberTable].[KeyRowNumber] BETWEEN 1 AND 37
ORDER BY [RowNumberTable].[KeyRowNumber]
                                          "

        ' Same column set as the view template plus TrN_ZrodloID and unit columns, but filtered on
        ' ISNULL(TrN_ZwroconoCalaIlosc,0) > 2. The ISNULL turns a missing value into 0, which
        ' fails the test. Only a lower bound on TrN_DataWys is applied, and rows are ordered by
        ' the external number first. The leading "--TRN_Opis" is an SQL line comment and is
        ' harmless because the SELECT starts on the next line.
        querryMatrixView = "--TRN_Opis
                                            SELECT TrN_TrNId, TRN_Numerpelny, TRN_Numerobcy,TRN_Dataope, TRN_Datawys, MAG_Symbol, TrN_PodNipE, TrN_PodNipKraj, REPLACE(TrN_PodNipE, '-', '') AS TrN_PodNip, Odb.Pod_Kod AS Knt_OdbKod, TrN_PodAdres2, TRN_Razembrutto, AwZ_Numer, (SELECT
CASE WHEN AttrVal_45 like '%' + CHAR(10)
THEN LEFT(AttrVal_45, LEN(AttrVal_45) - 1)
ELSE AttrVal_45
END
FROM (
Select (
SELECT  CASE
WHEN DAt_WartoscTxt
LIKE ''
THEN '{pusty}' + CHAR(10)
ELSE
REPLACE(
DAt_WartoscTxt
,CHAR(13),'') + CHAR(10)
END
FROM    CDN.DokAtrybuty
WHERE   DAt_TrNId = TrN_TrNId AND DAt_DeAId = 45  ORDER BY
CASE
WHEN DAt_WartoscTxt
LIKE ''
THEN '{pusty}' + CHAR(10)
ELSE
REPLACE(
DAt_WartoscTxt
,CHAR(13),'') + CHAR(10)
END ASC
FOR XML PATH('')
) AS AttrVal_45
) AS AttrSubQ_45
) AS Attr_45, (
SELECT MIN(
CASE
WHEN DAt_WartoscTxt
LIKE ''
THEN '{pusty}'
ELSE
REPLACE(
DAt_WartoscTxt
,CHAR(13),'')
END
)
FROM CDN.DokAtrybuty
WHERE DAt_TrNId = TrN_TrNId AND DAt_DeAId = 45
) AS FNSG_Attr_45, (SELECT
CASE WHEN AttrVal_14 like '%' + CHAR(10)
THEN LEFT(AttrVal_14, LEN(AttrVal_14) - 1)
ELSE AttrVal_14
END
FROM (
Select (
SELECT  CASE
WHEN DAt_WartoscTxt
LIKE ''
THEN '{pusty}' + CHAR(10)
ELSE
REPLACE(
DAt_WartoscTxt
,CHAR(13),'') + CHAR(10)
END
FROM    CDN.DokAtrybuty
WHERE   DAt_TrNId = TrN_TrNId AND DAt_DeAId = 14  ORDER BY
CASE
WHEN DAt_WartoscTxt
LIKE ''
THEN '{pusty}' + CHAR(10)
ELSE
REPLACE(
DAt_WartoscTxt
,CHAR(13),'') + CHAR(10)
END DESC
FOR XML PATH('')
) AS AttrVal_14
) AS AttrSubQ_14
) AS Attr_14, (
SELECT MAX(
CASE
WHEN DAt_WartoscTxt
LIKE ''
THEN '{pusty}'
ELSE
REPLACE(
DAt_WartoscTxt
,CHAR(13),'')
END
)
FROM CDN.DokAtrybuty
WHERE DAt_TrNId = TrN_TrNId AND DAt_DeAId = 14
) AS FNSG_Attr_14, (SELECT
CASE WHEN AttrVal_2 like '%' + CHAR(10)
THEN LEFT(AttrVal_2, LEN(AttrVal_2) - 1)
ELSE AttrVal_2
END
FROM (
Select (
SELECT  CASE
WHEN DAt_WartoscTxt
LIKE ''
THEN '{pusty}' + CHAR(10)
ELSE
REPLACE(
DAt_WartoscTxt
,CHAR(13),'') + CHAR(10)
END
FROM    CDN.DokAtrybuty
WHERE   DAt_TrNId = TrN_TrNId AND DAt_DeAId = 2
FOR XML PATH('')
) AS AttrVal_2
) AS AttrSubQ_2
) AS Attr_2, (
SELECT MIN(
CASE
WHEN DAt_WartoscTxt
LIKE ''
THEN '{pusty}'
ELSE
REPLACE(
DAt_WartoscTxt
,CHAR(13),'')
END
)
FROM CDN.DokAtrybuty
WHERE DAt_TrNId = TrN_TrNId AND DAt_DeAId = 2
) AS FNSG_Attr_2, (SELECT
CASE WHEN AttrVal_15 like '%' + CHAR(10)
THEN LEFT(AttrVal_15, LEN(AttrVal_15) - 1)
ELSE AttrVal_15
END
FROM (
Select (
SELECT  CASE
WHEN DAt_WartoscTxt
LIKE ''
THEN '{pusty}' + CHAR(10)
ELSE
REPLACE(
DAt_WartoscTxt
,CHAR(13),'') + CHAR(10)
END
FROM    CDN.DokAtrybuty
WHERE   DAt_TrNId = TrN_TrNId AND DAt_DeAId = 15
FOR XML PATH('')
) AS AttrVal_15
) AS AttrSubQ_15
) AS Attr_15, (
SELECT MIN(
CASE
WHEN DAt_WartoscTxt
LIKE ''
THEN '{pusty}'
ELSE
REPLACE(
DAt_WartoscTxt
,CHAR(13),'')
END
)
FROM CDN.DokAtrybuty
WHERE DAt_TrNId = TrN_TrNId AND DAt_DeAId = 15
) AS FNSG_Attr_15, TrN_ZwrID, TrN_Rodzaj, TrN_Bufor, TrN_VaNId, TrN_DekId, TrN_TS_Export, TrN_RazemNetto, TrN_StatusInt, TrN_ZwroconoCalaIlosc, TrN_MagZrdId, TrN_PodId, DoR_DokumentId, AWZ_Bufor, TrN_eSklepStatusDostawy, TrN_eSklepStatusPlatnosci, TrN_eSklepId, TrN_eSklepSposobDostawyTyp, TrN_eSklepPunktOdbioruOsobistegoID, TrN_eSklepPaczkomatKodPaczki, TrN_eSklepZrodlo AS TrN_ZrodloID, Pod.Pod_Nip AS Usr_Column1, tre_iloscjm AS Usr_Column2, tre_JM AS Usr_Column3, cast(TrN_OdbMiasto as nvarchar)+', '+cast(TrN_odbulica as nvarchar)+' '+cast(TrN_OdbKodPocztowy as nvarchar)+' '+cast(TrN_OdbPoczta as nvarchar) AS Usr_Column4, tre_cenat AS Usr_Column5, trN_odbadres2 AS Usr_Column6, trn_odbtelefon AS Usr_Column7, TrE_TwrNazwa AS Usr_Column8, Pod.Pod_Grupa AS Usr_Column9 FROM CDN.TraNag A
LEFT OUTER JOIN CDN.Kategorie B ON B.KAT_Katid = A.TRN_Katid
LEFT OUTER JOIN CDN.Magazyny C ON C.MAG_Magid = A.TRN_Magzrdid
LEFT OUTER JOIN CDN.DokRelacje REL ON REL.DoR_ParentId = A.TrN_TrNID AND REL.DoR_ParentTyp = 308 AND REL.DoR_DokumentTyp = 380
LEFT OUTER JOIN CDN.Awizo AV ON REL.DoR_DokumentId = AV.AWZ_AWZID
LEFT OUTER JOIN CDN.PodmiotyView Pod ON Pod.Pod_PodId = A.TrN_PodId AND A.Trn_PodmiotTyp = Pod.Pod_PodmiotTyp
LEFT OUTER JOIN CDN.PodmiotyView Odb ON Odb.Pod_PodId = A.TrN_OdbId AND A.Trn_OdbiorcaTyp = Odb.Pod_PodmiotTyp
LEFT OUTER JOIN cdn.traelem AS UsrA ON A.TRN_TrnId=UsrA.Tre_TrNId
WHERE ((TrN_TypDokumentu = 308) AND (((ISNULL(TrN_ZwroconoCalaIlosc,0) > 2) ))) AND TrN_DataWys >= Convert(DATETIME,'[DATA_START]',120)
ORDER BY TrN_NumerObcy, TrN_NumerString, TrN_NumerNr, TrN_Anulowany
                                        "

        ' The executed query returns type-308 headers whose TrN_DataWys falls between the two
        ' bounds. It includes attributes 45, 14, 2 and 15 in the concatenated and single-value
        ' forms described above, plus contractor, recipient address and line-item columns. The
        ' recipient address is built by concatenating casts with '+', so if any part is NULL,
        ' Usr_Column4 is NULL. Rows follow document number order, and each line item repeats its
        ' header columns.
        querryView = "
        --TRN_Opis
SELECT TrN_TrNId, TRN_Numerpelny, TrN_NumerString, TrN_NumerNr, TrN_Anulowany, TRN_Numerobcy, TRN_Dataope, TRN_Datawys, MAG_Symbol, TrN_PodNipE, TrN_PodNipKraj, REPLACE(TrN_PodNipE, '-', '') AS TrN_PodNip, Odb.Pod_Kod AS Knt_OdbKod, TrN_PodAdres2, TRN_Razembrutto, AwZ_Numer,TRN_Opis, (SELECT
CASE WHEN AttrVal_45 like '%' + CHAR(10)
THEN LEFT(AttrVal_45, LEN(AttrVal_45) - 1)
ELSE AttrVal_45
END
FROM (
Select (
SELECT  CASE
WHEN DAt_WartoscTxt
LIKE ''
THEN '{pusty}' + CHAR(10)
ELSE
REPLACE(
DAt_WartoscTxt
,CHAR(13),'') + CHAR(10)
END
FROM    CDN.DokAtrybuty
WHERE   DAt_TrNId = TrN_TrNId AND DAt_DeAId = 45  ORDER BY
CASE
WHEN DAt_WartoscTxt
LIKE ''
THEN '{pusty}' + CHAR(10)
ELSE
REPLACE(
DAt_WartoscTxt
,CHAR(13),'') + CHAR(10)
END ASC
FOR XML PATH('')
) AS AttrVal_45
) AS AttrSubQ_45
) AS Attr_45, (
SELECT MIN(
CASE
WHEN DAt_WartoscTxt
LIKE ''
THEN '{pusty}'
ELSE
REPLACE(
DAt_WartoscTxt
,CHAR(13),'')
END
)
FROM CDN.DokAtrybuty
WHERE DAt_TrNId = TrN_TrNId AND DAt_DeAId = 45
) AS FNSG_Attr_45, (SELECT
CASE WHEN AttrVal_14 like '%' + CHAR(10)
THEN LEFT(AttrVal_14, LEN(AttrVal_14) - 1)
ELSE AttrVal_14
END
FROM (
Select (
SELECT  CASE
WHEN DAt_WartoscTxt
LIKE ''
THEN '{pusty}' + CHAR(10)
ELSE
REPLACE(
DAt_WartoscTxt
,CHAR(13),'') + CHAR(10)
END
FROM    CDN.DokAtrybuty
WHERE   DAt_TrNId = TrN_TrNId AND DAt_DeAId = 14  ORDER BY
CASE
WHEN DAt_WartoscTxt
LIKE ''
THEN '{pusty}' + CHAR(10)
ELSE
REPLACE(
DAt_WartoscTxt
,CHAR(13),'') + CHAR(10)
END DESC
FOR XML PATH('')
) AS AttrVal_14
) AS AttrSubQ_14
) AS Attr_14, (
SELECT MAX(
CASE
WHEN DAt_WartoscTxt
LIKE ''
THEN '{pusty}'
ELSE
REPLACE(
DAt_WartoscTxt
,CHAR(13),'')
END
)
FROM CDN.DokAtrybuty
WHERE DAt_TrNId = TrN_TrNId AND DAt_DeAId = 14
) AS FNSG_Attr_14, (SELECT
CASE WHEN AttrVal_2 like '%' + CHAR(10)
THEN LEFT(AttrVal_2, LEN(AttrVal_2) - 1)
ELSE AttrVal_2
END
FROM (
Select (
SELECT  CASE
WHEN DAt_WartoscTxt
LIKE ''
THEN '{pusty}' + CHAR(10)
ELSE
REPLACE(
DAt_WartoscTxt
,CHAR(13),'') + CHAR(10)
END
FROM    CDN.DokAtrybuty
WHERE   DAt_TrNId = TrN_TrNId AND DAt_DeAId = 2
FOR XML PATH('')
) AS AttrVal_2
) AS AttrSubQ_2
) AS Attr_2, (
SELECT MIN(
CASE
WHEN DAt_WartoscTxt
LIKE ''
THEN '{pusty}'
ELSE
REPLACE(
DAt_WartoscTxt
,CHAR(13),'')
END
)
FROM CDN.DokAtrybuty
WHERE DAt_TrNId = TrN_TrNId AND DAt_DeAId = 2
) AS FNSG_Attr_2, (SELECT
CASE WHEN AttrVal_15 like '%' + CHAR(10)
THEN LEFT(AttrVal_15, LEN(AttrVal_15) - 1)
ELSE AttrVal_15
END
FROM (
Select (
SELECT  CASE
WHEN DAt_WartoscTxt
LIKE ''
THEN '{pusty}' + CHAR(10)
ELSE
REPLACE(
DAt_WartoscTxt
,CHAR(13),'') + CHAR(10)
END
FROM    CDN.DokAtrybuty
WHERE   DAt_TrNId = TrN_TrNId AND DAt_DeAId = 15
FOR XML PATH('')
) AS AttrVal_15
) AS AttrSubQ_15
) AS Attr_15, (
SELECT MIN(
CASE
WHEN DAt_WartoscTxt
LIKE ''
THEN '{pusty}'
ELSE
REPLACE(
DAt_WartoscTxt
,CHAR(13),'')
END
)
FROM CDN.DokAtrybuty
WHERE DAt_TrNId = TrN_TrNId AND DAt_DeAId = 15
) AS FNSG_Attr_15, TrN_ZwrID, TrN_Rodzaj, TrN_Bufor, TrN_VaNId, TrN_DekId, TrN_TS_Export, TrN_RazemNetto, TrN_StatusInt, TrN_ZwroconoCalaIlosc, TrN_MagZrdId, TrN_PodId, DoR_DokumentId, AWZ_Bufor, TrN_eSklepStatusDostawy, TrN_eSklepStatusPlatnosci, TrN_eSklepId, TrN_eSklepSposobDostawyTyp, TrN_eSklepPunktOdbioruOsobistegoID, TrN_eSklepPaczkomatKodPaczki, TrN_eSklepZrodlo AS TrN_ZrodloID, Pod.Pod_Nip AS Usr_Column1, tre_iloscjm AS Usr_Column2, tre_JM AS Usr_Column3, cast(TrN_OdbMiasto as nvarchar)+', '+cast(TrN_odbulica as nvarchar)+' '+cast(TrN_OdbKodPocztowy as nvarchar)+' '+cast(TrN_OdbPoczta as nvarchar) AS Usr_Column4, tre_cenat AS Usr_Column5, trN_odbadres2 AS Usr_Column6, trn_odbtelefon AS Usr_Column7, TrE_TwrNazwa AS Usr_Column8, Pod.Pod_Grupa AS Usr_Column9 FROM CDN.TraNag A
LEFT OUTER JOIN CDN.Kategorie B ON B.KAT_Katid = A.TRN_Katid
LEFT OUTER JOIN CDN.Magazyny C ON C.MAG_Magid = A.TRN_Magzrdid
LEFT OUTER JOIN CDN.DokRelacje REL ON REL.DoR_ParentId = A.TrN_TrNID AND REL.DoR_ParentTyp = 308 AND REL.DoR_DokumentTyp = 380
LEFT OUTER JOIN CDN.Awizo AV ON REL.DoR_DokumentId = AV.AWZ_AWZID
LEFT OUTER JOIN CDN.PodmiotyView Pod ON Pod.Pod_PodId = A.TrN_PodId AND A.Trn_PodmiotTyp = Pod.Pod_PodmiotTyp
LEFT OUTER JOIN CDN.PodmiotyView Odb ON Odb.Pod_PodId = A.TrN_OdbId AND A.Trn_OdbiorcaTyp = Odb.Pod_PodmiotTyp
LEFT OUTER JOIN cdn.traelem AS UsrA ON A.TRN_TrnId=UsrA.Tre_TrNId
WHERE ((TrN_TypDokumentu = 308) AND ((TrN_DataWys BETWEEN Convert(DATETIME,'[DATA_START]',120) AND Convert(DATETIME,'[DATA_END]',120))))
ORDER BY TrN_NumerString, TrN_NumerNr, TrN_Anulowany
                                         "
        ' Plain text substitution fills the bounds in place of the placeholders. The dates come
        ' from the pickers in a fixed numeric pattern, not from free user text.
        querryMatrixList = querryMatrixList.Replace("[DATA_START]", dataPoczatkowa)
        querryMatrixList = querryMatrixList.Replace("[DATA_END]", dataKoncowa)
        ' Only the view template is executed, so the id-list header query assigned earlier is
        ' discarded at this point.
        querry = querryView
        ' The two placeholders are distinct strings, so the order of these two Replace calls does
        ' not change the result.
        querry = querry.Replace("[DATA_END]", dataKoncowa)
        querry = querry.Replace("[DATA_START]", dataPoczatkowa)

        ' Sends the completed text through the shared sqlOptima helper and stores the returned
        ' table on the form. Rows follow the ORDER BY of the view query, with one row per line
        ' item and a single row for a document without items.
        tmpViewOptima = sqlOptima.querryDataTable(querry)
    End Sub

End Class
