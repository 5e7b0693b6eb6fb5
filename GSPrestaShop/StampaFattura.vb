' Prints an invoice-style PDF for one order by reading four result sets on a single SQL
' connection: the order header, the product lines with per-VAT subtotals, the expenses and the
' payments. Only the first header row is used, and it is passed with the other data sets to a
' Stampa helper that draws each block at fixed page coordinates. When the caller passes no
' document and no page, the class creates its own document, page and graphics, then saves and
' opens the file. Otherwise it draws onto the caller's objects and leaves saving to the caller.
' The connection is closed in Finally whether or not drawing succeeds.
Imports System.IO
Imports MigraDocCore.DocumentObjectModel
Imports MigraDocCore.DocumentObjectModel.Styles
Imports MigraDocCore.Rendering
Imports MigraDocCore.DocumentObjectModel.Tables
Imports GestionaleSempliceDataModels
Imports System.Data.SqlClient
Imports Quartz
Public Class StampaFattura
    ''' <summary>
    ''' Overwritten with IdTipologia on every call to StampaDocumento.
    ''' </summary>
    Private idTipologiaCorrente As Integer = 1
    ''' <summary>
    ''' Set from the header's IdSTFattura column on each call, with 0 passed as the fallback value.
    ''' </summary>
    Private idTipoFattura As Integer = 0
    ''' <summary>
    ''' Top Y coordinate shared by the logo and the seller header.
    ''' </summary>
    Private Yrow As Double = 30
    Private PagineTot As Integer = 2
    Private totaleImponibile As Decimal = 0
    Private totaleAnticipazioni As Decimal = 0
    Private totaleIva As Decimal = 0
    Private XNFatt As Double = 30
    ''' <summary>
    ''' Read once when the instance is built; the logo is drawn only if a file exists at this path.
    ''' </summary>
    Private immagine As String = ClsCurrent.CurrentPathImgAziendale
    Private Const unicode As Boolean = False
    ''' <summary>
    ''' The document, page and graphics for the current call, either newly created here or taken
    ''' from the caller's arguments.
    ''' </summary>
    Private mydoc As PdfSharpCore.Pdf.PdfDocument
    Private mypag As PdfSharpCore.Pdf.PdfPage
    Private mygfx As PdfSharpCore.Drawing.XGraphics

    Private XIndirizzo As Double = 320
    Private XmargineS As Double = 30
    Private XmargineD As Double = 30
    Private logoH As Integer = 100

    ''' <summary>
    ''' Width passed to the seller header block.
    ''' </summary>
    Private wIntCed As Double = 265
    ''' <summary>
    ''' Width shared by the customer header, the delivery address and the document table.
    ''' </summary>
    Private wIntCes As Double = 260

    ''' <summary>
    ''' Width returned by the logo drawing, which shifts the seller header right. With no logo file
    ''' it stays 0, so the header starts at XmargineS + 10 = 40. The value is kept on the instance
    ''' between calls.
    ''' </summary>
    Private wlogo As Double = 0

    Property numeroPagina As Integer = 1


    ''' <summary>
    ''' The ByRef PDF arguments are read but never reassigned. Pass all three to draw onto an
    ''' existing page, or leave pdfdoc and pdfpage as Nothing to get a standalone saved file.
    ''' </summary>
    Public Sub StampaDocumento(ByVal IdOrdine As Integer, ByVal IdTipologia As Integer,
                               ByVal fileSalv As String, ByRef pdfdoc As PdfSharpCore.Pdf.PdfDocument,
                               ByRef pdfpage As PdfSharpCore.Pdf.PdfPage, ByRef gfx As PdfSharpCore.Drawing.XGraphics)


        Dim connection As New SqlClient.SqlConnection

        Try

            ' The standalone path is taken only when both are Nothing. If just one is Nothing, the
            ' Else branch uses the caller's values as they are.
            If pdfdoc Is Nothing And pdfpage Is Nothing Then
                mydoc = New PdfSharpCore.Pdf.PdfDocument
                mypag = mydoc.AddPage()
                mygfx = PdfSharpCore.Drawing.XGraphics.FromPdfPage(mypag)
            Else
                mydoc = pdfdoc
                mypag = pdfpage
                mygfx = gfx
            End If

            idTipologiaCorrente = IdTipologia

            connection.ConnectionString = GestionaleSempliceDataModels.CurrentSession.DbConnection
            connection.Open()

            Dim dsInt As New DataSet

            ' The LEFT JOINs keep the order row even when addresses, payment type, transport
            ' lookups or carrier are missing. A joined payment table with several payments can
            ' give several rows, but only row 0 is read. Style 103 formats the date as dd/mm/yyyy.
            Dim sqlInt As New SqlDataAdapter(String.Format("SELECT	O.totale as TotaleOrdine,O.imposta as TotaleIva, O.note , TPaga.nome as DesTipoPaga," &
                                                            "Tpaga.descrizione as DesDescrizione, convert(varchar(10),O.dataOrdine,103) as DataFattura, O.Protocollo as NumeroFattura ," &
                                                            " CL.pIva as IvaCli, CL.Cf as CFCli, IndProv.Sigla ,IndCom.Nome as DesComune,IndCom.Cap, " &
                                                            "Inc.Indirizzo, InS.indirizzo as indSpedizione, IndProvS.Sigla as provS, IndComS.Nome as DescomuneS, IndComS.Cap as CapS," &
                                                            " CL.RagioneSociale,  O.idOrdine, CL.titolo, CL.nome, CL.cognome, DesAspBeni AS AspettoBeni, DesCauTras as CausaleTrasporto, " &
                                                            "DesIncTras as incaricatoTrasporto, DesPorto as PortoTrasporto, DesTipoDdt as TipoDDT," &
                                                            " O.DataOraIniTrasp, O.colli, O.peso, O.pesoNetto, V.nome AS Vettore, O.Annotazioni, o.IdSTFattura, o.FlgDocEsenteIva," &
                                                            " O.IdSTFattura " &
                                                            "FROM	Ordine O INNER JOIN  Cliente CL ON O.idCliente = CL.idCliente " &
                                                            "LEFT JOIN IndirizzoCliente InC ON O.IdIndirizzoFatturazione = InC.IdIndirizzoCliente " &
                                                            "LEFT JOIN Comune IndCom ON IndCom.IdComune = InC.IdComune " &
                                                            "LEFT JOIN Provincia IndProv ON IndCom.IdProvincia = IndProv.IdProvincia " &
                                                            "LEFT JOIN IndirizzoCliente InS ON O.idIndirizzoSpedizione = InS.IdIndirizzoCliente " &
                                                            "LEFT JOIN Comune IndComS ON IndComS.IdComune = InS.IdComune " &
                                                            "LEFT JOIN Provincia IndProvS ON IndComS.IdProvincia = IndProvS.IdProvincia " &
                                                            "LEFT JOIN ( PAGAMENTO Pag INNER JOIN TIPOPagamento TPaga ON Pag.IdTipoPagamento =  TPaga.IdTipoPagamento) " &
                                                            " ON Pag.idOrdine  = O.idOrdine" &
                                                            " LEFT JOIN Bas_AspettoBeni AB ON AB.IdApsBeni = O.IdApsBeni" &
                                                            " LEFT JOIN Bas_CausaliTrasporto CT ON CT.IdCauTras = O.IdCauTras" &
                                                            " LEFT JOIN Bas_IncaricatoTrasporto IT ON IT.IdIncTras = O.IdIncTras" &
                                                            " LEFT JOIN Bas_PortoTrasporto PT ON PT.IdPorto =O.IdPorto" &
                                                            " LEFT JOIN Bas_TipoDDT TD ON TD.IdTipoddt = O.IdTipoDDT" &
                                                            " LEFT JOIN Vettore V ON V.idVettore = O.idVettore" &
                                                            " WHERE	O.IdOrdine ='{0}'", IdOrdine), connection)


            sqlInt.Fill(dsInt)

            Dim dsDet As New DataSet
            ' The two SELECT statements in one command make Fill produce two tables: Tables(0)
            ' holds the lines, and Tables(1) holds the taxable amount summed per VAT rate. For
            ' example, lines at 10% of 100 and 50 plus one at 22% of 20 give the rows (10, 150)
            ' and (22, 20).
            Dim sqlDet As New SqlDataAdapter(" SELECT Po.Iva,Po.qta,PO.nome,PO.Sconto,PO.Prezzo, PO.SiglaMisura as misura, PO.imponibile, Po.Lordo " &
                                             " FROM ProdottoOrdine PO " &
                                             " where IdOrdine='" & IdOrdine & "' " &
                                             " SELECT Iva as PIva, SUM(imponibile) AS SubImponibile " &
                                             " FROM ( " &
                                             " SELECT Po.Iva,Po.qta,PO.nome,PO.Sconto,PO.Prezzo, PO.SiglaMisura as misura, PO.imponibile, Po.Lordo  " &
                                             " FROM ProdottoOrdine PO " &
                                             " WHERE IdOrdine = '" & IdOrdine & " '" &
                                             " ) AS TBL " &
                                             " GROUP BY Iva ", connection)

            sqlDet.Fill(dsDet)

            Dim dsSpese As New DataSet
            ' SpeseConIva is ImportoSpese × (1 + tasso/100), so 10 at 22% gives 12.2. The inner
            ' joins return no row when the order has no expense or no expense VAT set.
            Dim sqlSpese As New SqlDataAdapter(" SELECT BS.*, IVA.tasso, IVA.descrizione, O.ImportoSpese, (o.ImportoSpese *iva.tasso/100 + o.ImportoSpese) as SpeseConIva " &
                                             " FROM " &
                                             " ORDINE O INNER JOIN Bas_Spese BS ON O.IdSpese = BS.IdSpese " &
                                             " INNER JOIN Iva ON O.IdIvaSpese = IVA.idIva " &
                                             " where IdOrdine = '" & IdOrdine & " ' ", connection)

            sqlSpese.Fill(dsSpese)

            Dim dsPagamenti As New DataSet
            ' Returns every payment of the order, and the LEFT JOIN keeps payments that have no
            ' type.
            Dim sqlPagamenti As New SqlDataAdapter("SELECT	P.data, P.importo, TP.nome, TP.descrizione " &
                                         "FROM	Pagamento P LEFT JOIN TipoPagamento TP ON P.idTipoPagamento = TP.idTipoPagamento " &
                                         "WHERE	idOrdine = '" & IdOrdine & "' ", connection)

            sqlPagamenti.Fill(dsPagamenti)

            ' The order id is expected to exist, because row 0 of the header table is read without
            ' a row count check.
            If Not dsInt Is Nothing AndAlso dsInt.Tables.Count > 0 Then
                Dim dr As DataRow = dsInt.Tables(0).Rows(0)

                idTipoFattura = Utility.TryParse(dr.Item("IdSTFattura"), 0)


                Dim Ds As New Stampa
                If System.IO.File.Exists(immagine) Then
                    wlogo = Ds.StampaLogoCedente(mygfx, XmargineS, Yrow)
                End If
                ' Drawn to the right of the logo with a 10-point gap.
                Ds.StampaIntestazioneCedente(dr, mygfx, XmargineS + wlogo + 10, Yrow, wIntCed)
                Ds.StampaIntestazioneCessionario(dr, mygfx, 30, 150, wIntCes)

                ' Only the accompanying-invoice subtype draws the delivery address at X 305,
                ' beside the customer block at X 30 on the same line.
                If Utility.TryParse(dr.Item("IdSTFattura"), 0) = PrivateModels.Enum.SottoTipoFattura.Accompagnatoria Then
                    Ds.StampaIndirizzoCessionario(dr, mygfx, 305, 150, wIntCes)
                End If

                ' The vertical layout is fixed: customer data at 150, document table at 230,
                ' product lines at 290, summary at 585 and the VAT exemption note at 665.
                Ds.StampaTabellaDocumento(IdTipologia, idTipoFattura, dr, mygfx, XmargineS, 230, wIntCes)

                Ds.StampaDettaglioProdotti(IdTipologia, idTipoFattura, mydoc, dr, dsDet, mygfx, XmargineS, 290, mygfx.PageSize.Width)

                Ds.StampaRiepilogo(IdTipologia, dsDet, dsSpese, dsPagamenti, mygfx, XmargineS, 585, mygfx.PageSize.Width)

                ' A flag value of 1 adds the exemption-regime notice below the summary.
                If dr("FlgDocEsenteIva") = 1 Then
                    Ds.StampaRegimeMinimi(mygfx, XmargineS, 665, mygfx.PageSize.Width)
                End If

                If Utility.TryParse(dr.Item("IdSTFattura"), 0) = PrivateModels.Enum.SottoTipoFattura.Accompagnatoria Then
                    ' Placed 130 points above the bottom edge (712 on an 842-point page), spanning
                    ' the page width minus both margins.
                    Ds.StampaTrasporto(dr, mygfx, XmargineS, mygfx.PageSize.Height - 100 - 30, mygfx.PageSize.Width - XmargineD - XmargineS)
                End If
                ' Only a document created here is saved and opened with Process.Start; a
                ' caller-supplied document is left for the caller to save.
                If pdfdoc Is Nothing And pdfpage Is Nothing Then
                    mydoc.Save(fileSalv)
                    Diagnostics.Process.Start(fileSalv)
                End If

            End If
        Catch ex As Exception
            ' Errors reach the caller after Finally has closed the connection.
            Throw ex
        Finally
            If Not connection Is Nothing AndAlso connection.State = ConnectionState.Open Then
                connection.Close()
            End If
        End Try

    End Sub

End Class
