' Loads the issuer's identity from stored settings and then steps through the tags of a FatturaPA
' electronic invoice, header first and body second. Each step assigns one indented tag line to a
' local string. The constructor must run first, because it fills every field that
' ComponiXmlFatturaPA reads. The Boolean flags and the REA text decide which optional sections are
' stepped through. The Uff fields describe the buyer, and the other fields describe the issuer and
' the document.
Imports GestionaleSemplice

Public Class GeneraXML
    ''' <summary>
    ''' Issuer fields from denominazione to email are read once in the constructor and stored
    ''' upper-cased, so the method inserts them without further conversion.
    ''' </summary>
    Dim denominazione As String
    Dim sottotitolo As String
    Dim indirizzo As String
    Dim cap As String
    Dim citta As String
    Dim provincia As String
    Dim pIva As String
    Dim codFiscale As String
    Dim tel As String
    Dim fax As String
    Dim email As String
    ''' <summary>
    ''' paese feeds three places: IdPaese in IdTrasmittente, IdPaese in the seller's IdFiscaleIVA,
    ''' and the seller's Nazione. REA is only tested for being non-empty.
    ''' </summary>
    Dim regFisc, REA, paese As String
    ''' <summary>
    ''' Each flag gates one optional block in ComponiXmlFatturaPA; the Uff flag does the same for
    ''' the buyer's name block.
    ''' </summary>
    Dim flgPersonaFisica, flgContatti, flgPersonaFisicaUff As Boolean
    Dim flgImpostaBollo, flgCassaPrev, flgScontoMaggio As Boolean
    Dim flgOrdineAcq, flgContratto, flgConvenzione, flgDDt As Boolean
    Dim formatoTx As String
    Dim progInvio As Integer
    ''' <summary>
    ''' Buyer data used in the CessionarioCommittente section and, through codUff, in
    ''' CodiceDestinatario.
    ''' </summary>
    Dim codUff, paeseUff, pIvaUff, codFiscUff, indirizzoUff, capUff, cittaUff, provinciaUff As String
    Dim tipoDoc, numDoc, dataDoc, causaleDoc, divisa As String
    ''' <summary>
    ''' Shared by the purchase-order, contract and agreement blocks, so enabling several of them
    ''' repeats the same three values.
    ''' </summary>
    Dim idDocOrdine, CUP, CIG As String


    ''' <summary>
    ''' Each Setting key matches the field it fills, and every value is upper-cased before storage.
    ''' </summary>
    Public Sub New()
        denominazione = New Setting("denominazione").getValore.ToUpper
        sottotitolo = New Setting("sottotitolo").getValore.ToUpper
        indirizzo = New Setting("indirizzo").getValore.ToUpper
        cap = New Setting("cap").getValore.ToUpper
        citta = New Setting("citta").getValore.ToUpper
        provincia = New Setting("provincia").getValore.ToUpper
        pIva = New Setting("pIva").getValore.ToUpper
        codFiscale = New Setting("codFiscale").getValore.ToUpper
        tel = New Setting("tel").getValore.ToUpper
        fax = New Setting("fax").getValore.ToUpper
        email = New Setting("email").getValore.ToUpper
        ' Everything not read from settings starts empty or False. With these defaults the REA,
        ' contacts, stamp duty, fund, discount, reference and DDT blocks are all skipped.
        regFisc = ""
        REA = ""
        paese = ""

        flgPersonaFisica = False
        flgContatti = False
        flgPersonaFisicaUff = False
        flgImpostaBollo = False
        flgCassaPrev = False
        flgScontoMaggio = False
        flgOrdineAcq = False
        flgContratto = False
        flgConvenzione = False
        flgDDt = False
        formatoTx = ""
        progInvio = 0
        codUff = ""
        paeseUff = ""
        pIvaUff = ""
        codFiscUff = ""
        indirizzoUff = ""
        capUff = ""
        cittaUff = ""
        provinciaUff = ""
        tipoDoc = ""
        numDoc = ""
        dataDoc = ""
        causaleDoc = ""
        divisa = ""
        idDocOrdine = ""
        CUP = ""
        CIG = ""


    End Sub

    ''' <summary>
    ''' Visits the sections in FatturaPA order: transmission data, seller, buyer, then general
    ''' document data and the optional references.
    ''' </summary>
    Public Sub ComponiXmlFatturaPA()
        Dim rigaXML As String = ""
        'intestazione
        rigaXML = "<FatturaElettronicaHeader>"

        'DATI TRASMISSIONE
        rigaXML = "<DatiTrasmissione>"
        rigaXML = " <IdTrasmittente>"
        ' paese is upper-cased at each use, because it is not converted in the constructor.
        rigaXML = "  <IdPaese>" + paese.ToUpper + "</IdPaese>"
        rigaXML = "  <IdCodice>" + pIva + "</IdCodice>"
        rigaXML = " </IdTrasmittente>"
        ' Uses & so the Integer is joined as text; with the default of 0 this gives
        ' <ProgressivoInvio>0</ProgressivoInvio>.
        rigaXML = " <ProgressivoInvio>" & progInvio & "</ProgressivoInvio>"
        rigaXML = " <FormatoTrasmissione>" + formatoTx + "</FormatoTrasmissione>"
        ' codUff fills CodiceDestinatario, so the buyer's code is the only routing value in the
        ' transmission block.
        rigaXML = " <CodiceDestinatario>" + codUff + "</CodiceDestinatario>"
        rigaXML = "</DatiTrasmissione>"
        'FINE DATI TRASMISSIONE

        'CEDENTE PRESTATORE
        rigaXML = "<CedentePrestatore>"
        rigaXML = " <DatiAnagrafici>"
        rigaXML = "  <IdFiscaleIVA>"
        rigaXML = "   <IdPaese>" + paese.ToUpper + "</IdPaese>"
        rigaXML = "   <IdCodice>" + pIva + "</IdCodice>"
        rigaXML = "  </IdFiscaleIVA>"
        rigaXML = "  <Anagrafica>"
        ' A company gets Denominazione with the stored name; a natural person gets Nome and
        ' Cognome instead, and these are left empty.
        If flgPersonaFisica = False Then
            rigaXML = "   <Denominazione>" + denominazione + "</Denominazione>"
        Else
            rigaXML = "   <Nome></Nome>"
            rigaXML = "   <Cognome></Cognome>"
        End If
        rigaXML = "  </Anagrafica>"
        ' regFisc is upper-cased here, so a setting such as rf01 would come out as RF01.
        rigaXML = "  <RegimeFiscale>" + regFisc.ToUpper + "</RegimeFiscale>"
        rigaXML = " </DatiAnagrafici>"
        rigaXML = " <Sede>"
        rigaXML = "  <Indirizzo>" + indirizzo + "</Indirizzo>"
        rigaXML = "  <CAP>" + cap + "</CAP>"
        rigaXML = "  <Comune>" + citta + "</Comune>"
        rigaXML = "  <Provincia>" + provincia + "</Provincia>"
        rigaXML = "  <Nazione>" + paese.ToUpper + "</Nazione>"
        rigaXML = " </Sede>"
        ' Any non-empty REA opens the IscrizioneREA block. Its child elements are written empty,
        ' regardless of the REA text.
        If REA <> "" Then
            rigaXML = " <IscrizioneREA>"
            rigaXML = "  <Ufficio></Ufficio>"
            rigaXML = "  <NumeroREA></NumeroREA>"
            rigaXML = "  <CapitaleSociale></CapitaleSociale>"
            rigaXML = "  <SocioUnico></SocioUnico>"
            rigaXML = "  <StatoLiquidazione></StatoLiquidazione>"
            rigaXML = " </IscrizioneREA>"
        End If
        ' With flgContatti set, each contact line appears only if its value is non-empty. If all
        ' three are empty, only the opening and closing Contatti tags are assigned.
        If flgContatti Then
            rigaXML = " <Contatti>"
            If tel <> "" Then
                rigaXML = "  <Telefono>" + tel + "</Telefono>"
            End If
            If fax <> "" Then
                rigaXML = "  <Fax>" + fax + "</Fax>"
            End If
            If email <> "" Then
                rigaXML = "  <Email>" + email + "</Email>"
            End If
            rigaXML = " </Contatti>"
        End If
        rigaXML = "</CedentePrestatore>"
        'FINE CEDENTE PRESTATORE


        'CESSIONARIO COMMITENTE
        rigaXML = "<CessionarioCommittente>"
        rigaXML = " <DatiAnagrafici>"
        rigaXML = "  <IdFiscaleIVA>"
        ' Buyer identifiers are upper-cased here, while the buyer's address, CAP, city and
        ' province below are used exactly as stored.
        rigaXML = "   <IdPaese>" + paeseUff.ToUpper + "</IdPaese>"
        rigaXML = "   <IdCodice>" + pIvaUff.ToUpper + "</IdCodice>"
        rigaXML = "  </IdFiscaleIVA>"
        rigaXML = "  <CodiceFiscale>" + codFiscUff.ToUpper + "</CodiceFiscale>"
        rigaXML = "  <Anagrafica>"
        ' Mirrors the seller choice using flgPersonaFisicaUff. Both branches write empty elements.
        If flgPersonaFisicaUff = False Then
            rigaXML = "   <Denominazione></Denominazione>"
        Else
            rigaXML = "   <Nome></Nome>"
            rigaXML = "   <Cognome></Cognome>"
        End If
        rigaXML = "  </Anagrafica>"
        rigaXML = " </DatiAnagrafici>"
        rigaXML = " <Sede>"
        rigaXML = "  <Indirizzo>" + indirizzoUff + "</Indirizzo>"
        rigaXML = "  <CAP>" + capUff + "</CAP>"
        rigaXML = "  <Comune>" + cittaUff + "</Comune>"
        rigaXML = "  <Provincia>" + provinciaUff + "</Provincia>"
        rigaXML = "  <Nazione>" + paeseUff.ToUpper + "</Nazione>"
        rigaXML = " </Sede>"
        rigaXML = "</CessionarioCommittente>"
        'FINE CESSIONARIO COMMITTENTE

        rigaXML = "</FatturaElettronicaHeader>"
        'FINE INTESTAZIONE

        'DATI DOCUMENTO
        rigaXML = "<FatturaElettronicaBody>"
        rigaXML = "<DatiGenerali>"
        rigaXML = " <DatiGeneraliDocumento>"
        rigaXML = "  <TipoDocumento>" + tipoDoc.ToUpper + "</TipoDocumento>"
        rigaXML = "  <Divisa>" + divisa.ToUpper + "</Divisa>"
        rigaXML = "  <Data>" + dataDoc.ToUpper + "</Data>"
        rigaXML = "  <Numero>" + numDoc.ToUpper + "</Numero>"
        ' Causale is split into two elements of at most 200 characters each: Left takes characters
        ' 1–200 and Mid takes characters 201–400, written only when the reason is longer than 200.
        ' A 450-character reason gives 200 + 200; one of 120 characters gives a single element.
        rigaXML = "  <Causale>" + Left(causaleDoc.ToUpper, 200) + "</Causale>"
        If Len(causaleDoc) > 200 Then
            rigaXML = "  <Causale>" + Mid(causaleDoc.ToUpper, 201, 200) + "</Causale>"
        End If
        ' The optional stamp duty, pension fund and discount blocks follow in this fixed order,
        ' each inside DatiGeneraliDocumento and before ImportoTotaleDocumento.
        If flgImpostaBollo = True Then
            rigaXML = "  <DatiBollo>"
            rigaXML = "   <BolloVirtuale></BolloVirtuale>"
            rigaXML = "   <ImportoBollo></ImportoBollo>"
            rigaXML = "  </DatiBollo>"
        End If
        If flgCassaPrev Then
            rigaXML = "  <DatiCassaPrevidenziale>"
            rigaXML = "   <TipoCassa></TipoCassa>"
            rigaXML = "   <AlCassa></AlCassa>"
            rigaXML = "   <ImportoContributoCassa></ImportoContributoCassa>"
            rigaXML = "   <ImponibileCassa></ImponibileCassa>"
            rigaXML = "   <AliquotaIVA></AliquotaIVA>"
            rigaXML = "  </DatiCassaPrevidenziale>"
        End If
        If flgScontoMaggio Then
            rigaXML = "  <ScontoMaggiorazione>"
            rigaXML = "   <Tipo></Tipo>"
            rigaXML = "   <Percentuale></Percentuale>"
            rigaXML = "   <Importo></Importo>"
            rigaXML = "  </ScontoMaggiorazione>"
        End If
        ' The total is written empty and is always the last child before DatiGeneraliDocumento
        ' closes.
        rigaXML = "  <ImportoTotaleDocumento></ImportoTotaleDocumento>"
        rigaXML = " </DatiGeneraliDocumento>"
        ' The purchase-order, contract and agreement blocks have the same four children. Only the
        ' wrapper tag differs, and each is written only when its own flag is True.
        If flgOrdineAcq Then
            rigaXML = " <DatiOrdineAcquisto>"
            rigaXML = "  <RiferimentoNumeroLinea></RiferimentoNumeroLinea>"
            rigaXML = "  <IdDocumento>" + idDocOrdine.ToUpper + "</IdDocumento>"
            rigaXML = "  <CodiceCUP>" + CUP.ToUpper + "</CodiceCUP>"
            rigaXML = "  <CodiceCIG>" + CIG.ToUpper + "</CodiceCIG>"
            rigaXML = " </DatiOrdineAcquisto>"
        End If
        If flgContratto Then
            rigaXML = " <DatiContratto>"
            rigaXML = "  <RiferimentoNumeroLinea></RiferimentoNumeroLinea>"
            rigaXML = "  <IdDocumento>" + idDocOrdine.ToUpper + "</IdDocumento>"
            rigaXML = "  <CodiceCUP>" + CUP.ToUpper + "</CodiceCUP>"
            rigaXML = "  <CodiceCIG>" + CIG.ToUpper + "</CodiceCIG>"
            rigaXML = " </DatiContratto>"
        End If
        If flgConvenzione Then
            rigaXML = " <DatiConvenzione>"
            rigaXML = "  <RiferimentoNumeroLinea></RiferimentoNumeroLinea>"
            rigaXML = "  <IdDocumento>" + idDocOrdine.ToUpper + "</IdDocumento>"
            rigaXML = "  <CodiceCUP>" + CUP.ToUpper + "</CodiceCUP>"
            rigaXML = "  <CodiceCIG>" + CIG.ToUpper + "</CodiceCIG>"
            rigaXML = " </DatiConvenzione>"
        End If
        ' DDT data comes last and is indented one level deeper than the reference blocks. Its
        ' number and date elements are written empty.
        If flgDDt Then
            rigaXML = "  <DatiDDT>"
            rigaXML = "   <NumeroDDT></NumeroDDT>"
            rigaXML = "   <DataDDT></DataDDT>"
            rigaXML = "  </DatiDDT>"
        End If
    End Sub
End Class
