' Renders a credit note for one order into a PDF. The PDF is either a new standalone file or a
' page the caller already holds. StampaDocumento first fixes the target document, then runs three
' parameterised queries keyed by the order id. It hands the header row and result sets to a Stampa
' instance, which draws the logo, seller and customer headers, document table, product lines and
' summary at fixed positions. The class fields carry the PDF objects and layout values between
' those steps.
Imports System.Data.SqlClient
Imports System.IO
Imports GestionaleSempliceDataModels
Imports MigraDocCore.DocumentObjectModel
Imports MigraDocCore.Rendering
Imports MigraDocCore.DocumentObjectModel.Tables
Imports PdfSharpCore.Drawing
Imports PdfSharpCore.Pdf

Public Class StampaNotaCredito

    Dim idTipologia As Integer = PrivateModels.Enum.TipologiaDocumenti.NotadiCredito

    Dim Yrow As Double = 30
    Property numeroPagina As Integer = 1
    Dim PagineTot As Integer = 2
    Dim totaleImponibile As Decimal = 0
    Dim totaleAnticipazioni As Decimal = 0
    Dim totaleIva As Decimal = 0
    Dim XNFatt As Double = 30
    Dim immagine As String = ClsCurrent.CurrentPathImgAziendale
    Dim XIndirizzo As Double = 320

    Dim XmargineS As Double = 30
    Dim XmargineD As Double = 30

    Dim logoH As Integer = 100

    Dim wIntCed As Double = 265.0
    Dim wIntCes As Double = 260.0
    Dim wlogo As Double = 0.0


    Const unicode As Boolean = False

    Dim mydoc As PdfDocument
    Dim mypag As PdfPage
    Dim mygfx As XGraphics


    ''' <summary>
    ''' Standalone mode applies when pdfdoc and pdfpage are both Nothing: the method builds a new
    ''' one-page document, then saves it to fileSalv and opens it. Otherwise it draws on the
    ''' caller's document, page and gfx and leaves them unsaved. If only one of the two is Nothing,
    ''' the Else branch still uses the caller's objects as given.
    ''' </summary>
    Public Sub StampaDocumento(IdOrdine As Integer, IdTipologia As Integer, fileSalv As String, ByRef pdfdoc As PdfSharpCore.Pdf.PdfDocument, ByRef pdfpage As PdfSharpCore.Pdf.PdfPage, ByRef gfx As PdfSharpCore.Drawing.XGraphics)


        Dim Cn As New SqlConnection

        Try


            If pdfdoc Is Nothing And pdfpage Is Nothing Then

                mydoc = New PdfSharpCore.Pdf.PdfDocument
                mypag = mydoc.AddPage()
                mygfx = XGraphics.FromPdfPage(mypag)

            Else

                mydoc = pdfdoc
                mypag = pdfpage
                mygfx = gfx

            End If

            idTipologia = IdTipologia


            Cn.ConnectionString = GestionaleSempliceDataModels.CurrentSession.DbConnection()
            Cn.Open()
            Dim Rset1 = New DataSet
            ' Returns the order's header data: customer, billing and shipping addresses, payment
            ' type and transport fields. Style 103 formats the date as dd/mm/yyyy. FatturaRif
            ' falls back to O.note when GetRifFatturaNC returns NULL. Payments are LEFT JOINed, so
            ' an order with several payments yields several rows.
            Dim DtsAdapter As New SqlDataAdapter("SELECT	O.totale as TotaleOrdine,O.imposta as TotaleIva, O.note , TPaga.nome as DesTipoPaga,Tpaga.descrizione as DesDescrizione, convert(varchar(10),O.dataOrdine,103) as DataFattura, O.Protocollo as NumeroFattura , CL.pIva as IvaCli, CL.Cf as CFCli, IndProv.Sigla ,IndCom.Nome as DesComune,IndCom.Cap, Inc.Indirizzo, InS.indirizzo as indSpedizione, IndProvS.Sigla as provS, IndComS.Nome as DescomuneS, IndComS.Cap as CapS, CL.RagioneSociale,  O.idOrdine, CL.titolo, CL.nome, CL.cognome, DesAspBeni AS AspettoBeni, DesCauTras as CausaleTrasporto, DesIncTras as incaricatoTrasporto, DesPorto as PortoTrasporto, DesTipoDdt as TipoDDT, O.DataOraIniTrasp, O.colli, O.peso, O.pesoNetto, V.nome AS Vettore, O.Annotazioni, o.IdSTFattura, o.FlgDocEsenteIva, ISNULL(dbo.GetRifFatturaNC(O.idOrdineRelativo), O.note) as FatturaRif FROM	Ordine O INNER JOIN  Cliente CL ON O.idCliente = CL.idCliente LEFT JOIN IndirizzoCliente InC ON O.IdIndirizzoFatturazione = InC.IdIndirizzoCliente LEFT JOIN Comune IndCom ON IndCom.IdComune = InC.IdComune LEFT JOIN Provincia IndProv ON IndCom.IdProvincia = IndProv.IdProvincia LEFT JOIN IndirizzoCliente InS ON O.idIndirizzoSpedizione = InS.IdIndirizzoCliente LEFT JOIN Comune IndComS ON IndComS.IdComune = InS.IdComune LEFT JOIN Provincia IndProvS ON IndComS.IdProvincia = IndProvS.IdProvincia LEFT JOIN ( PAGAMENTO Pag INNER JOIN TIPOPagamento TPaga ON Pag.IdTipoPagamento =  TPaga.IdTipoPagamento)  ON Pag.idOrdine  = O.idOrdine LEFT JOIN Bas_AspettoBeni AB ON AB.IdApsBeni = O.IdApsBeni LEFT JOIN Bas_CausaliTrasporto CT ON CT.IdCauTras = O.IdCauTras LEFT JOIN Bas_IncaricatoTrasporto IT ON IT.IdIncTras = O.IdIncTras LEFT JOIN Bas_PortoTrasporto PT ON PT.IdPorto =O.IdPorto LEFT JOIN Bas_TipoDDT TD ON TD.IdTipoddt = O.IdTipoDDT LEFT JOIN Vettore V ON V.idVettore = O.idVettore WHERE	O.IdOrdine = @IdOrdine", Cn)
            DtsAdapter.SelectCommand.Parameters.AddWithValue("@IdOrdine", IdOrdine)
            DtsAdapter.Fill(Rset1)
            Dim Rset2 = New DataSet
            ' The batch holds two statements, so Fill creates two tables: the product lines, then
            ' the summed imponibile for each VAT rate. Lines at rate 22 with imponibile 10 and 5,
            ' plus one at rate 10 with 8, give (22, 15) and (10, 8).
            Dim DtsAdapter2 As New SqlDataAdapter(" SELECT Po.Iva,Po.qta,PO.nome,PO.Sconto,PO.Prezzo, PO.SiglaMisura as misura, PO.imponibile, Po.Lordo  FROM ProdottoOrdine PO  where IdOrdine = @IdOrdine " & " SELECT Iva as PIva, SUM(imponibile) AS SubImponibile  FROM (  SELECT Po.Iva,Po.qta,PO.nome,PO.Sconto,PO.Prezzo, PO.SiglaMisura as misura, PO.imponibile, Po.Lordo   FROM ProdottoOrdine PO  WHERE IdOrdine = @IdOrdine ) AS TBL  GROUP BY Iva ", Cn)
            DtsAdapter2.SelectCommand.Parameters.AddWithValue("@IdOrdine", IdOrdine)
            DtsAdapter2.Fill(Rset2)
            Dim Rset4 = New DataSet
            ' SpeseConIva is the expense plus its VAT: ImportoSpese 10 at tasso 22 gives
            ' 10*22/100+10 = 12.2. The INNER JOINs return no row when the order has no expense or
            ' no expense VAT rate.
            Dim DtsAdapter4 As New SqlDataAdapter(" SELECT BS.*, IVA.tasso, IVA.descrizione, O.ImportoSpese, (o.ImportoSpese *iva.tasso/100 + o.ImportoSpese) as SpeseConIva  FROM  ORDINE O INNER JOIN Bas_Spese BS ON O.IdSpese = BS.IdSpese  INNER JOIN Iva ON O.IdIvaSpese = IVA.idIva  where IdOrdine = @IdOrdine ", Cn)
            DtsAdapter4.SelectCommand.Parameters.AddWithValue("@IdOrdine", IdOrdine)
            DtsAdapter4.Fill(Rset4)

            If Not Rset1 Is Nothing AndAlso Rset1.Tables.Count > 0 Then
                ' Only the first header row is printed. Rows(0) throws when the id matches no
                ' order.
                Dim drtest As DataRow = Rset1.Tables(0).Rows(0)
                Dim s As New Stampa


                If File.Exists(immagine) Then
                    wlogo = s.StampaLogoCedente(mygfx, XmargineS, Yrow)
                End If


                ' The seller header starts 10 points right of the logo. With no logo file, wlogo
                ' stays 0 and x is 30+0+10 = 40.
                s.StampaIntestazioneCedente(drtest, mygfx, XmargineS + wlogo + 10, Yrow, wIntCed)

                s.StampaIntestazioneCessionario(drtest, mygfx, 30, 150, wIntCes)
                s.StampaTabellaDocumento(IdTipologia, 0, drtest, mygfx, XmargineS, 230, wIntCes)

                s.StampaDettaglioProdotti(IdTipologia, 0, mydoc, drtest, Rset2, mygfx, XmargineS, 290, mygfx.PageSize.Width)
                ' Passes Nothing in the payments slot, because this class runs no payments query.
                s.StampaRiepilogo(IdTipologia, Rset2, Rset4, Nothing, mygfx, XmargineS, 585, mygfx.PageSize.Width)

                If pdfdoc Is Nothing And pdfpage Is Nothing Then

                    mydoc.Save(fileSalv)
                    Process.Start(fileSalv)

                End If


            End If

        Catch ex As Exception
            Throw ex
        Finally
            ' Runs on success and on failure, so the connection is closed even when a query or
            ' drawing call throws.
            If Cn IsNot Nothing AndAlso Cn.State = ConnectionState.Open Then
                Cn.Close()
            End If
        End Try


    End Sub


End Class
