Imports System.Net
Imports System.Net.Mail
Imports GestionaleSempliceDataModels

''' <summary>
''' The fulfilment e-mails to the suppliers, opened from FrmEleEvasione: the customer order lines not
''' yet sent nor collected or, with Selezione, the lines ticked in the list (its ListaMailEvasione).
''' Invia sends one e-mail per supplier through the account "E-mail a Fornitori" (3 in FrmAccount):
''' the subject and text shown, then the table of that supplier's lines; each sent line gets DataEva.
''' </summary>
Public Class FrmEvasioneMail

    ''' <summary>
    ''' Must be set before the form loads, because Load reads it to choose the lines.
    ''' </summary>
    Public Property Selezione As Boolean

    ''' <summary>
    ''' Loaded in Load together with each line's order, product and supplier, so cmdInvia can read
    ''' them after that context is disposed. It keeps the grid's order.
    ''' </summary>
    Private righe As List(Of ProdottoOrdine)

    Private Sub FrmEvasioneMail_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            Me.BackColor = Utility.FormBackColor
            Dim colonne = {"Fornitore", "E-mail", "Ordine", "Riferimento", "Cod. fornitore", "Descrizione", "Qta"}
            Dim larghezze = {130, 150, 60, 80, 90, 205, 40}
            For i = 0 To colonne.Length - 1
                dgLista.Columns.Add(colonne(i), colonne(i))
                dgLista.Columns(i).Width = larghezze(i)
            Next
            Using db As New GSDataModel
                ' The account with key 3 supplies the default subject and text, and later the
                ' sender and the SMTP settings.
                Dim account = db.Bas_AccountEmail.Find(3S)
                txtOggetto.Text = account.Oggetto
                txtTesto.Text = account.Testo
                ' Only customer-order lines whose product has a supplier are taken. Lines of any
                ' other kind never reach the e-mails.
                Dim q = db.ProdottoOrdine.Include("Ordine1").Include("Prodotto.Fornitore").Where(Function(p) p.Ordine1.tipologia = PrivateModels.Enum.TipologiaDocumenti.Ordine AndAlso p.Prodotto.idFornitore.HasValue)
                If Selezione Then
                    ' The ids ticked in FrmEleEvasione. Any of them failing the filter above is
                    ' dropped.
                    Dim ids = FrmEleEvasione.ListaMailEvasione
                    q = q.Where(Function(p) ids.Contains(p.IdProdOrdine))
                Else
                    ' Without Selezione, only lines with neither DataEva nor DataRit are taken.
                    q = q.Where(Function(p) Not p.DataEva.HasValue AndAlso Not p.DataRit.HasValue)
                End If
                ' Ordering by supplier keeps each supplier's lines together in the grid, in the
                ' same order the e-mail tables use.
                righe = q.OrderBy(Function(p) p.Prodotto.idFornitore).ThenBy(Function(p) p.IdProdOrdine).ToList()
            End Using
            For Each po In righe
                ' Quantities drop trailing zeros: 2.50 shows as 2.5 and 3.00 as 3.
                dgLista.Rows.Add(NomeFornitore(po.Prodotto.Fornitore), po.Prodotto.Fornitore.email, po.Ordine1.Protocollo, po.riferimento, po.CodRifFornitore, po.nome, Utility.TryParse(po.qta, 0D).ToString("0.##"))
            Next
        Catch ex As Exception
            Utility.mostraErrore(ex)
        End Try
    End Sub

    Private Shared Function NomeFornitore(f As Fornitore) As String
        ' A supplier with only a company name shows just that name, with no leading spaces.
        Return (f.cognome & " " & f.nome & " " & f.ragioneSociale).Trim()
    End Function

    ''' <summary>The supplier's lines as an HTML table, after the account's text.</summary>
    Private Shared Function TabellaProdotti(righe As IEnumerable(Of ProdottoOrdine)) As String
        ' Every text cell is HTML-encoded, so a "<" or "&" in a description cannot break the
        ' table.
        Dim html As New Text.StringBuilder("<table border=""1"" cellpadding=""3""><tr><th>Ordine</th><th>Riferimento</th><th>Cod. fornitore</th><th>Descrizione</th><th>Qta</th></tr>")
        For Each po In righe
            html.Append("<tr><td>" & WebUtility.HtmlEncode(po.Ordine1.Protocollo) & "</td><td>" & WebUtility.HtmlEncode(po.riferimento) & "</td><td>" & WebUtility.HtmlEncode(po.CodRifFornitore) &
                        "</td><td>" & WebUtility.HtmlEncode(po.nome) & "</td><td>" & Utility.TryParse(po.qta, 0D).ToString("0.##") & "</td></tr>")
        Next
        Return html.Append("</table>").ToString()
    End Function

    Private Sub cmdInvia_Click(sender As Object, e As EventArgs) Handles cmdInvia.Click
        Try
            Me.Cursor = Cursors.WaitCursor
            Dim inviate As Integer = 0
            Dim senzaEmail As New List(Of String)
            Using db As New GSDataModel
                Dim account = db.Bas_AccountEmail.Find(3S)
                ' One e-mail per supplier id, carrying all of that supplier's lines.
                For Each gruppo In righe.GroupBy(Function(p) p.Prodotto.idFornitore)
                    Dim fornitore = gruppo.First().Prodotto.Fornitore
                    ' A supplier with a blank address is skipped and named in the summary. Its
                    ' lines get no DataEva, so they are picked up again next time.
                    If Utility.TryParse(fornitore.email, "").Trim() = "" Then
                        senzaEmail.Add(NomeFornitore(fornitore))
                        Continue For
                    End If
                    Using mail As New MailMessage()
                        mail.From = New MailAddress(account.Email, account.Email)
                        mail.To.Add(fornitore.email.Replace(";", ","))
                        ' With FlgRiceviCopia = 1, the account also gets a blind copy.
                        If account.FlgRiceviCopia = 1 Then mail.Bcc.Add(account.Email)
                        mail.Subject = txtOggetto.Text
                        mail.Body = txtTesto.Text & TabellaProdotti(gruppo)
                        mail.IsBodyHtml = True
                        Dim smtp As New SmtpClient(account.Server)
                        smtp.UseDefaultCredentials = False
                        smtp.Credentials = New NetworkCredential(account.Utente, account.Pwd)
                        smtp.EnableSsl = account.FlgAbilitaSSL = 1
                        ' A failed send raises an error. The catch shows it, and the remaining
                        ' suppliers are not sent.
                        smtp.Send(mail)
                    End Using
                    For Each po In gruppo
                        ' Each line is fetched again in this context so the change is tracked. The
                        ' entities in righe belong to the disposed one.
                        db.ProdottoOrdine.Find(po.IdProdOrdine).DataEva = Today
                    Next
                    ' Saving per supplier means the suppliers already sent keep their DataEva even
                    ' if a later send fails.
                    db.SaveChanges()
                    inviate += 1
                Next
            End Using
            ' The count is of suppliers e-mailed, not of lines.
            Dim msg As String = "E-mail inviate ai fornitori: " & inviate
            If senzaEmail.Count > 0 Then msg &= vbNewLine & "Fornitori senza indirizzo e-mail: " & String.Join(", ", senzaEmail)
            MessageBox.Show(msg, Utility.projectName, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Me.Close()
        Catch ex As Exception
            Utility.mostraErrore(ex)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub cmdChiudi_Click(sender As Object, e As EventArgs) Handles cmdChiudi.Click
        Me.Close()
    End Sub

End Class
