' Builds the PDF of a transport document for one order. StampaDocumento either creates its own
' PdfSharpCore document, page and graphics, or draws onto ones the caller supplies, and keeps them
' in fields shared by the drawing steps. It loads the order header, the product lines with per-VAT
' subtotals and the extra charges from SQL Server. It then hands the header row and datasets to a
' Stampa object, which draws each block at fixed page coordinates. Only a document the method
' created itself is saved to the given path and opened.
Imports System.Data.SqlClient
Imports System.Web
Imports System.IO
Imports PdfSharpCore
Imports PdfSharpCore.Drawing
Imports PdfSharpCore.Pdf
Imports System.Data.SqlTypes
Imports GestionaleSempliceDataModels
Public Class StampaDDT


    ''' <summary>
    ''' Starts as the transport-document type; StampaDocumento overwrites it with the IdTipologia it
    ''' receives.
    ''' </summary>
    Dim idTipologiaDoc As Integer = PrivateModels.Enum.TipologiaDocumenti.DocumentodiTrasporto 'Ddt

    'variabili per posizione foglio
    Dim Yrow As Double = 30

    Public Property numeroPagina As Integer = 1
    Dim PagineTot As Integer = 2

    Dim totaleImponibile As Decimal = 0
    Dim totaleAnticipazioni As Decimal = 0
    Dim totaleIva As Decimal = 0
    Dim XNFatt As Double = 30 'posizione verticale fattura
    ''' <summary>
    ''' The path is read when the object is constructed; the logo is drawn only if a file exists at
    ''' that path.
    ''' </summary>
    Dim immagine As String = ClsCurrent.CurrentPathImgAziendale
    Const unicode As Boolean = False

    'Definizione 
    Dim mydoc As PdfSharpCore.Pdf.PdfDocument
    ''' <summary>
    ''' The target document, page and graphics used by every drawing call; they are assigned at the
    ''' start of each StampaDocumento call.
    ''' </summary>
    Dim mypag As PdfSharpCore.Pdf.PdfPage
    Dim mygfx As PdfSharpCore.Drawing.XGraphics
    'Valori per paginazione
    Dim XIndirizzo As Double = 320
    ''' <summary>
    ''' Left and right margins in points; the transport block's width is the page width minus both
    ''' margins.
    ''' </summary>
    Dim XmargineS As Double = 30
    Dim XmargineD As Double = 30
    Dim logoH As Integer = 100
    Dim wIntCed As Double = 265 ' Width Intestazione cedente
    Dim wIntCes As Double = 260 ' Width Intestazione Cessionario
    ''' <summary>
    ''' While this is 0, the seller header starts at XmargineS + 10 = 40; a drawn logo moves it
    ''' right by the width StampaLogoCedente returns.
    ''' </summary>
    Dim wlogo As Double = 0

    ''' <summary>
    ''' IdOrdine selects the order, IdTipologia is passed on to the drawing methods, and fileSalv is
    ''' used only when the method creates its own document; the three ByRef arguments are only read
    ''' here.
    ''' </summary>
    Public Sub StampaDocumento(ByVal IdOrdine As Integer, ByVal IdTipologia As Integer, fileSalv As String, ByRef pdfdoc As PdfSharpCore.Pdf.PdfDocument, ByRef pdfpage As PdfSharpCore.Pdf.PdfPage, ByRef gfx As PdfSharpCore.Drawing.XGraphics)
        Dim myConnection As New SqlConnection
        Try
            ' A new one-page document is created only when both pdfdoc and pdfpage are Nothing;
            ' otherwise all three arguments are used as given.
            If pdfdoc Is Nothing And pdfpage Is Nothing Then
                mydoc = New PdfSharpCore.Pdf.PdfDocument
                mypag = mydoc.AddPage()
                mygfx = XGraphics.FromPdfPage(mypag)
            Else
                mydoc = pdfdoc
                mypag = pdfpage
                mygfx = gfx
            End If

            idTipologiaDoc = IdTipologia

            ' One connection serves all three adapters; because it is already open, Fill leaves it
            ' open, and the Finally block closes it.
            myConnection.ConnectionString = CurrentSession.DbConnection
            myConnection.Open()
            'testata
            Dim ds As New DataSet
            ' The lookups for addresses, payment, goods appearance, transport and carrier are LEFT
            ' JOINs, so a missing reference gives NULL columns instead of dropping the order;
            ' style 103 formats the order date as dd/mm/yyyy.
            Dim daOrdine As New SqlClient.SqlDataAdapter("SELECT	O.totale as TotaleOrdine,O.imposta as TotaleIva, O.note , TPaga.nome as DesTipoPaga," _
                                                       + "Tpaga.descrizione as DesDescrizione, convert(varchar(10),O.dataOrdine,103) as DataFattura," _
                                                       + " O.Protocollo as NumeroFattura ,	CL.pIva as IvaCli, CL.Cf as CFCli," _
                                                       + " IndProv.Sigla ,IndCom.Nome as DesComune,IndCom.Cap, Inc.Indirizzo, InS.indirizzo as indSpedizione," _
                                                       + " IndProvS.Sigla as provS, IndComS.Nome as DescomuneS, IndComS.Cap as CapS, CL.RagioneSociale, " _
                                                       + " O.idOrdine, CL.titolo, CL.nome, CL.cognome,DesAspBeni AS AspettoBeni, DesCauTras as CausaleTrasporto," _
                                                       + "DesIncTras as incaricatoTrasporto, DesPorto as PortoTrasporto, DesTipoDdt as TipoDDT," _
                                                       + "O.DataOraIniTrasp, O.colli, O.peso, O.pesoNetto, V.nome AS Vettore, O.Annotazioni, o.FlgDocEsenteIva" _
                                                       + " FROM	Ordine O INNER JOIN  Cliente CL ON O.idCliente = CL.idCliente" _
                                                       + " LEFT JOIN IndirizzoCliente InC ON O.IdIndirizzoFatturazione = InC.IdIndirizzoCliente LEFT JOIN " _
                                                       + " Comune IndCom ON IndCom.IdComune = InC.IdComune" _
                                                       + " LEFT JOIN Provincia IndProv ON IndCom.IdProvincia = IndProv.IdProvincia" _
                                                       + " LEFT JOIN IndirizzoCliente InS ON O.idIndirizzoSpedizione = InS.IdIndirizzoCliente" _
                                                       + " LEFT JOIN Comune IndComS ON IndComS.IdComune = InS.IdComune" _
                                                       + " LEFT JOIN Provincia IndProvS ON IndComS.IdProvincia = IndProvS.IdProvincia" _
                                                       + " LEFT JOIN ( PAGAMENTO Pag INNER JOIN TIPOPagamento TPaga ON Pag.IdTipoPagamento =  TPaga.IdTipoPagamento)" _
                                                       + "  ON Pag.idOrdine  = O.idOrdine" _
                                                       + " LEFT JOIN Bas_AspettoBeni AB ON AB.IdApsBeni = O.IdApsBeni" _
                                                       + " LEFT JOIN Bas_CausaliTrasporto CT ON CT.IdCauTras = O.IdCauTras" _
                                                       + " LEFT JOIN Bas_IncaricatoTrasporto IT ON IT.IdIncTras = O.IdIncTras" _
                                                       + " LEFT JOIN Bas_PortoTrasporto PT ON PT.IdPorto =O.IdPorto" _
                                                       + " LEFT JOIN Bas_TipoDDT TD ON TD.IdTipoddt = O.IdTipoDDT" _
                                                       + " LEFT JOIN Vettore V ON V.idVettore = O.idVettore" _
                                                       + " WHERE	O.IdOrdine = @IdOrdine", myConnection)
            daOrdine.SelectCommand.Parameters.AddWithValue("@IdOrdine", IdOrdine)
            daOrdine.Fill(ds)

            Dim dsDettaglio As New DataSet
            ' The batch holds two statements, so Fill puts the product lines in Tables(0) and the
            ' taxable total per VAT rate in Tables(1). For example, lines of 100 and 50 at Iva 22
            ' plus 30 at Iva 4 give the rows (22, 150) and (4, 30).
            Dim daDettaglio As New SqlClient.SqlDataAdapter(" SELECT Po.Iva,Po.qta,PO.nome,PO.Sconto,PO.Prezzo," _
                                                            & " PO.SiglaMisura as misura, PO.imponibile, Po.Lordo" _
                                                            & "  FROM ProdottoOrdine PO " _
                                                            & "  where IdOrdine = @IdOrdine " _
                                                            & "  SELECT Iva as PIva, SUM(imponibile) AS SubImponibile " _
                                                            & " FROM ( " _
                                                            & " SELECT Po.Iva,Po.qta,PO.nome,PO.Sconto,PO.Prezzo," _
                                                            & " PO.SiglaMisura as misura, PO.imponibile, Po.Lordo  " _
                                                            & " FROM ProdottoOrdine PO " _
                                                            & "WHERE IdOrdine = @IdOrdine " _
                                                            & ") AS TBL " _
                                                            & " GROUP BY Iva ", myConnection)
            daDettaglio.SelectCommand.Parameters.AddWithValue("@IdOrdine", IdOrdine)

            daDettaglio.Fill(dsDettaglio)

            Dim dsSpeseAggiuntive As New DataSet
            ' Adds VAT to the extra charge. ImportoSpese 10 at tasso 22 gives 10*22/100 + 10 =
            ' 12.2. The INNER JOINs return no row when the order has no charge type or charge VAT
            ' rate.
            Dim daSpeseAggiuntive As New SqlClient.SqlDataAdapter(" SELECT BS.*, IVA.tasso, IVA.descrizione, O.ImportoSpese, (o.ImportoSpese *iva.tasso/100 + o.ImportoSpese) as SpeseConIva " _
                                                       & " FROM  ORDINE O INNER JOIN Bas_Spese BS ON O.IdSpese = BS.IdSpese " _
                                                       & " INNER JOIN Iva ON O.IdIvaSpese = IVA.idIva " _
                                                       & " where IdOrdine = @IdOrdine ", myConnection)
            daSpeseAggiuntive.SelectCommand.Parameters.AddWithValue("@IdOrdine", IdOrdine)

            daSpeseAggiuntive.Fill(dsSpeseAggiuntive)

            If Not ds Is Nothing AndAlso ds.Tables.Count > 0 Then

                ' Only the first header row is used, even if the joins return more than one.
                Dim r As DataRow = ds.Tables(0).Rows(0)
                Dim PObjStamp As New Stampa

                ' The logo and the seller header share the top line at Yrow = 30.
                If File.Exists(immagine) Then wlogo = PObjStamp.StampaLogoCedente(mygfx, XmargineS, Yrow) 'logo del cedente
                PObjStamp.StampaIntestazioneCedente(r, mygfx, XmargineS + wlogo + 10, Yrow, wIntCed)
                ' The customer block starts at y 150, with the shipping address beside it at x 305
                ' and the same width.
                PObjStamp.StampaIntestazioneCessionario(r, mygfx, XmargineS, 150, wIntCes)

                PObjStamp.StampaIndirizzoCessionario(r, mygfx, 305, 150, wIntCes)
                ' The document data table is drawn at y 230, and the product lines start at y 290
                ' and span the full page width.
                PObjStamp.StampaTabellaDocumento(IdTipologia, 0, r, mygfx, XmargineS, 230, wIntCes)
                PObjStamp.StampaDettaglioProdotti(IdTipologia, 0, mydoc, r, dsDettaglio, mygfx, XmargineS, 290, mygfx.PageSize.Width)

                ' The summary box at y 585, 250 wide, is built from the VAT subtotals in
                ' dsDettaglio.
                PObjStamp.StampaRiepilogo(IdTipologia, dsDettaglio, Nothing, Nothing, mygfx, XmargineS, 585, 250)

                ' A flag value of 1 adds the exemption notice at y 665, below the summary.
                If r("FlgDocEsenteIva") = 1 Then
                    PObjStamp.StampaRegimeMinimi(mygfx, XmargineS, 665, mygfx.PageSize.Width)
                End If
                ' The block sits 130 points above the page bottom. On a page 842 points tall and
                ' 595 wide, it starts at y 712 and is 595 - 60 = 535 wide.
                PObjStamp.StampaTrasporto(r, mygfx, XmargineS, mygfx.PageSize.Height - 100 - 30, mygfx.PageSize.Width - XmargineD - XmargineS)

                ' Only a self-created document is saved and opened with the default viewer through
                ' Process.Start; a caller-supplied one is left for the caller to finish.
                If pdfdoc Is Nothing And pdfpage Is Nothing Then
                    mydoc.Save(fileSalv)
                    Process.Start(fileSalv)
                End If

            End If


        Catch ex As Exception
            Throw ex
        Finally
            ' The connection is closed whether drawing succeeded or threw.
            If Not myConnection Is Nothing Then
                If myConnection.State = ConnectionState.Open Then myConnection.Close()
            End If

        End Try
    End Sub


End Class
