Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Imports GestionaleSempliceDataModels

''' <summary>
''' Helpers shared by the screens and prints, called as Utility.X, as GSPrestaShop.Utility.X or
''' bare. Numbers and dates are read and written in the process culture, which the program expects
''' to be Italian ("1.234,56", day first).
''' </summary>
Public Module Utility

    ''' <summary>The product name, used as message caption and e-mail subject.</summary>
    Public ReadOnly Property projectName As String
        Get
            Return SupportUtility.Utility.projectName
        End Get
    End Property

    ''' <summary>Product key name and version that the licence calls pass to the licence server.</summary>
    Public ReadOnly projectkey As String = "GestionaleSemplice"
    Public ReadOnly VersioneInUso As String = "1.0"

    ''' <summary>PrestaShop language and shop the catalogue is read in.</summary>
    Public ReadOnly LinguadiRiferimento As Integer = 1
    Public ReadOnly ShopdiRiferimento As Byte = 1

    ''' <summary>Bas_Nazioni id of Italy (the plug-in also treats nation 1 as Italy).</summary>
    Public ReadOnly IdNazioneItalia As Short = 1

    Public ReadOnly FormBackColor As Color = SystemColors.Control
    Public ReadOnly ColorCampiObbligatori As Color = Color.LightYellow
    Public ReadOnly ColorCampiFacoltativi As Color = Color.White

    ''' <summary>Values of FrmTabelle.Tabella, one per table of transport data.</summary>
    Public Enum Tabella
        AspettoBeni = 2
        CausaliTrasporto = 4
        IncaricatoTrasporto = 6
        PortoTrasporto = 10
        Vettore = 15
    End Enum

#Region "Conversions"
    ''' <summary>
    ''' The value as the type of the default; Nothing, DBNull or a value that does not convert give
    ''' the default. The work is SupportUtility.Utilities.TryParse's.
    ''' </summary>
    Public Function TryParse(Of T)(value As Object, def As T) As T
        Return SupportUtility.Utilities.TryParse(value, def)
    End Function

    Public Function TryParse(value As Object) As String
        Return TryParse(value, "")
    End Function

    ''' <summary>As TryParse, and the default also for an empty text.</summary>
    Public Function TryParseDefault(value As Object, def As String) As String
        Dim s As String = TryParse(value, "")
        Return If(s = "", def, s)
    End Function

    Public Function tryparseDecimal(value As Object, Optional def As Decimal = 0) As Decimal
        Return SupportUtility.Utilities.TryParseDecimal(value, def)
    End Function

    Public Function tryparseDouble(value As Object, def As Double) As Double
        Return TryParse(value, def)
    End Function

    Public Function TryParseByte(value As Object, def As Byte) As Byte
        Return TryParse(value, def)
    End Function

    Public Function MySQLDateTime(value As String) As Date
        Return TryParse(value, New Date(1900, 1, 1))
    End Function

    ''' <summary>1 for True (or a non-zero number), 0 for False; the default for Nothing or DBNull.</summary>
    Public Function BoolToInt(value As Object, Optional def As Integer = 0) As Integer
        If value Is Nothing OrElse IsDBNull(value) Then Return def
        Return If(CBool(value), 1, 0)
    End Function

    Public Function BoolToByte(value As Object, Optional def As Byte = 0) As Byte
        Return CByte(BoolToInt(value, def))
    End Function

    Public Function IntToBool(value As Object, Optional def As Boolean = False) As Boolean
        If value Is Nothing OrElse IsDBNull(value) Then Return def
        Return CBool(value)
    End Function

    ''' <summary>"Si" for a set bit, "No" otherwise (the grids compare the text "Si").</summary>
    Public Function ConvertBitToString(value As Object) As String
        Return If(BoolToInt(value) = 1, "Si", "No")
    End Function
#End Region

#Region "Text output"
    ''' <summary>An amount with thousands separators and the given decimals, e.g. 1234.5 → "1.234,50".</summary>
    Public Function EuroOut(value As Object, Optional decimals As Object = 2) As String
        Return tryparseDecimal(value, 0).ToString("N" & TryParse(decimals, 2))
    End Function

    Public Function EuroOutSimbolo(value As Object, Optional decimals As Object = 2) As String
        Return "€ " & EuroOut(value, decimals)
    End Function

    ''' <summary>Typed text as a plain amount rounded to the given decimals, e.g. "1.234,5" → "1234,50".</summary>
    Public Function EuroIn(value As Object, Optional decimals As Object = 2) As String
        Dim d As Integer = TryParse(decimals, 2)
        Return Math.Round(tryparseDecimal(value, 0), d).ToString("F" & d)
    End Function

    ''' <summary>
    ''' A date as "dd-MM-yyyy": it also goes into file names, so it holds no "/". A text is read as a
    ''' date first; anything that is not a date gives "".
    ''' </summary>
    Public Function DateOutput(value As Object) As String
        Return FormatoData(value, "dd-MM-yyyy")
    End Function

    Public Function DateLongOutput(value As Object) As String
        Return FormatoData(value, "dd-MM-yyyy HH:mm:ss")
    End Function

    Public Function OraOutput(value As Object) As String
        Return FormatoData(value, "HH:mm")
    End Function

    Private Function FormatoData(value As Object, formato As String) As String
        Dim d As Date = TryParse(value, Date.MinValue)
        Return If(d = Date.MinValue, "", d.ToString(formato))
    End Function

    ''' <summary>A document number made fit for a file name: \ / : * ? " &lt; &gt; | become "-".</summary>
    Public Function SostituisciCarattereSpeciale(value As String) As String
        Return Regex.Replace(TryParse(value, ""), "[\\/:*?""<>|]", "-")
    End Function

    Public Function EmailAddressChecker(email As String) As Boolean
        Return Regex.IsMatch(TryParse(email, "").Trim, "^[^@\s;,]+@[^@\s;,]+\.[^@\s;,]+$")
    End Function
#End Region

#Region "Messages, checks, files"
    ''' <summary>
    ''' Shows an error. A message marked "###" is a notice for the user (e.g. "username già
    ''' presente"): it is shown without the marker, as a warning.
    ''' </summary>
    Public Sub mostraErrore(ex As Exception)
        If ex.Message.IndexOf("###") > -1 Then
            MessageBox.Show(ex.Message.Replace("###", ""), projectName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Else
            MessageBox.Show(ex.Message, projectName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

    ''' <summary>True when the range is valid; a start after the end is told to the user.</summary>
    Public Function ControlloDate(dal As DateTimePicker, al As DateTimePicker) As Boolean
        If dal.Value.Date > al.Value.Date Then
            MessageBox.Show("La data iniziale è successiva alla data finale.", projectName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return False
        End If
        Return True
    End Function

    Public Function DatasetIsFull(ds As DataSet) As Boolean
        Return ds IsNot Nothing AndAlso ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0
    End Function

    ''' <summary>Creates the folder of a path (the folder itself, or the one of a file) when missing.</summary>
    Public Sub checkfiledir(path As String)
        Dim dir As String = If(IO.Path.HasExtension(path), IO.Path.GetDirectoryName(path), path)
        If dir <> "" AndAlso Not IO.Directory.Exists(dir) Then IO.Directory.CreateDirectory(dir)
    End Sub

    ''' <summary>Match types of the search boxes: the key is the SQL condition, "+++" the typed text.</summary>
    Public Function LoadTipoFiltro() As List(Of PrivateModels.KeyValuePairString)
        Return New List(Of PrivateModels.KeyValuePairString) From {
            New PrivateModels.KeyValuePairString With {.Key = " LIKE '%+++%' ", .Value = "Contiene"},
            New PrivateModels.KeyValuePairString With {.Key = " LIKE '+++%' ", .Value = "Inizia con"},
            New PrivateModels.KeyValuePairString With {.Key = " LIKE '%+++' ", .Value = "Finisce con"},
            New PrivateModels.KeyValuePairString With {.Key = " = '+++' ", .Value = "Uguale a"}}
    End Function

    ''' <summary>The e-mail accounts (Bas_AccountEmail), one row per idaccount.</summary>
    Public Function GetImpostazioniAccountEmail() As DataTable
        Dim dt As New DataTable
        Using da As New SqlDataAdapter("SELECT * FROM Bas_AccountEmail", CurrentSession.DbConnection)
            da.Fill(dt)
        End Using
        Return dt
    End Function

    ''' <summary>
    ''' Queues the e-mail of the withdrawal instructions (FrmRecesso) as an action (Dat_Azioni) that
    ''' the scheduler sends through account 7 (Recesso), whose subject leads the one given and whose
    ''' text is the body.
    ''' </summary>
    Public Sub AggiungiEmailRecesso(mail As String, cliente As GSModel.Clienti.DTOCliente, oggetto As String, strDoc As String)
        Using db As New GSDataModel
            Dim account = db.Bas_AccountEmail.Where(Function(c) c.IdAccount = 7).First
            db.Dat_Azioni.Add(New Dat_Azioni With {.NomeAzione = "Recesso " & strDoc, .IdTipoAzione = GSModel.Enum.TipoAzione.Email,
                .OggettoAzione = (TryParse(account.Oggetto, "") & " " & oggetto).Trim, .TestoAzione = TryParse(account.Testo, ""),
                .DataAzione = Date.Now, .DataIns = Date.Now, .Email = mail, .IdCliente = cliente.idCliente, .IdAccountEmail = 7S})
            db.SaveChanges()
        End Using
    End Sub
#End Region

#Region "Trial limits"
    ' Until the product is activated (License.Validagg above zero, the check FrmRecesso.Caricamento.vb makes)
    ' each of these tables may hold fewer than License.UpTo rows; the screens disable "Nuovo" then.
    Public Function CountClienti() As Boolean
        Return SottoLimite("SELECT COUNT(*) FROM Cliente", Nothing)
    End Function

    Public Function CountFornitori() As Boolean
        Return SottoLimite("SELECT COUNT(*) FROM Fornitore", Nothing)
    End Function

    Public Function CountFattureAcquisto() As Boolean
        Return SottoLimite("SELECT COUNT(*) FROM FatturaAcquisto", Nothing)
    End Function

    Public Function CountMagazzino() As Boolean
        Return SottoLimite("SELECT COUNT(*) FROM MovimentoMagazzino", Nothing)
    End Function

    ''' <summary>Sales-side documents (Ordine rows) of one type.</summary>
    Public Function CountCodAttivi(tipologia As Integer) As Boolean
        Return SottoLimite("SELECT COUNT(*) FROM Ordine WHERE tipologia = @tipologia", tipologia)
    End Function

    Private Function SottoLimite(sql As String, tipologia As Object) As Boolean
        If License.License.Validagg(projectkey, VersioneInUso) > 0 Then Return True
        Using cn As New SqlConnection(CurrentSession.DbConnection)
            Dim cmd As New SqlCommand(sql, cn)
            If tipologia IsNot Nothing Then cmd.Parameters.AddWithValue("@tipologia", tipologia)
            cn.Open()
            Return CInt(cmd.ExecuteScalar()) < CInt(License.License.UpTo)
        End Using
    End Function
#End Region

#Region "Combos and text boxes"
    ''' <summary>Selects the item whose Key equals the value (numbers compare by value); none → no selection.</summary>
    Public Sub SetDropDownValuePair(cbo As ComboBox, value As Object)
        SelezionaValore(cbo, value, "Key")
    End Sub

    Public Sub SetDropDownValuePairString(cbo As ComboBox, value As String)
        SelezionaValore(cbo, value, "Key")
    End Sub

    ''' <summary>For combos of Tuple items, bound or added one by one: matches Item1.</summary>
    Public Sub SetDropDownTuple(Of T)(cbo As ComboBox, value As T)
        SelezionaValore(cbo, value, "Item1")
    End Sub

    Public Sub SetDropDownValueNumerazioneDocumenti(cbo As ComboBox, value As Integer)
        SelezionaValore(cbo, value, "IdNumDoc")
    End Sub

    Public Sub SetDropDownValueSpese(cbo As ComboBox, value As Integer)
        SelezionaValore(cbo, value, "IdSpese")
    End Sub

    Private Sub SelezionaValore(cbo As ComboBox, value As Object, membro As String)
        For i As Integer = 0 To cbo.Items.Count - 1
            ' Items of another kind (the designer's own strings, before the list is bound) never match.
            If cbo.Items(i).GetType().GetMember(membro).Length > 0 AndAlso CallByName(cbo.Items(i), membro, CallType.Get) = value Then
                cbo.SelectedIndex = i
                Exit Sub
            End If
        Next
        ' A combo bound to a list keeps its first item at the first -1 and lets it go at the second.
        cbo.SelectedIndex = -1
        cbo.SelectedIndex = -1
    End Sub

    ''' <summary>KeyPress handler: digits, one comma and a leading minus.</summary>
    Public Sub TextBox_KeyPressDecimal(sender As Object, e As KeyPressEventArgs)
        Dim t As TextBox = CType(sender, TextBox)
        If Char.IsDigit(e.KeyChar) OrElse Char.IsControl(e.KeyChar) Then Return
        If e.KeyChar = ","c AndAlso Not t.Text.Contains(",") Then Return
        If e.KeyChar = "-"c AndAlso t.SelectionStart = 0 AndAlso Not t.Text.Contains("-") Then Return
        e.Handled = True
    End Sub

    Public Sub TextBox_KeyPressInteger(sender As Object, e As KeyPressEventArgs)
        If Not (Char.IsDigit(e.KeyChar) OrElse Char.IsControl(e.KeyChar)) Then e.Handled = True
    End Sub

    ''' <summary>Enter handler: the amount is shown without thousands separators, ready to edit.</summary>
    Public Sub TextBox_EnterEuro(sender As Object, e As EventArgs)
        Dim t As TextBox = CType(sender, TextBox)
        If t.Text.Trim <> "" Then t.Text = tryparseDecimal(t.Text, 0).ToString()
        t.SelectAll()
    End Sub

    ''' <summary>Leave handler: the amount is formatted with at least 2 decimals, keeping any more typed.</summary>
    Public Sub TextBox_LeaveEuro(sender As Object, e As EventArgs)
        Dim t As TextBox = CType(sender, TextBox)
        If t.Text.Trim = "" Then Return
        Dim d As Decimal = tryparseDecimal(t.Text, 0)
        t.Text = EuroOut(d, Math.Max(2, (Decimal.GetBits(d)(3) >> 16) And &HFF))
    End Sub
#End Region

#Region "Refresh of the open screens"
    ' After a save, the open screens that list the changed data reload it. Each screen that holds
    ' such a list has a public loader of the name used below; screens not open are left alone.
    Public Sub RefreshListeClienti()
        RicaricaAperte("", "LoadClienti")
    End Sub

    Public Sub RefreshListeFornitori()
        RicaricaAperte("", "LoadFornitori")
    End Sub

    Public Sub RefreshProdotti()
        RicaricaAperte("", "LoadProdotti")
    End Sub

    Public Sub RefreshListaDocPassivi()
        RicaricaAperte("FrmEleDocPassivi", "LoadGriglia")
    End Sub

    Public Sub RefreshListaMovimentoMagazzino()
        RicaricaAperte("FrmMagazzino", "LoadGriglia")
    End Sub

    ''' <summary>Calls the public method on each open form of that name ("" = any form having it).</summary>
    Private Sub RicaricaAperte(nomeForm As String, metodo As String)
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If (nomeForm = "" OrElse f.Name = nomeForm) AndAlso f.GetType().GetMethod(metodo, Type.EmptyTypes) IsNot Nothing Then
                CallByName(f, metodo, CallType.Method)
            End If
        Next
    End Sub
#End Region

End Module

Namespace Global.GSBLL
    ''' <summary>StampaDaLayout.IndirizzoTipoNote.vb calls two of the helpers above as GSBLL.Utility; they hand on.</summary>
    Public Module Utility
        Public Function TryParse(Of T)(value As Object, def As T) As T
            Return GSPrestaShop.Utility.TryParse(value, def)
        End Function

        Public Function TryParseDefault(value As Object, def As String) As String
            Return GSPrestaShop.Utility.TryParseDefault(value, def)
        End Function
    End Module
End Namespace
