Option Strict Off
Imports System.ComponentModel
Imports System.Net
Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Xml

Public Class frmDescargaCAPCHA

    ''' <summary>
    ''' Root folder for downloads; it ends in a backslash, so btnIngresar_Click can append the user
    ''' name directly, giving a per-user folder such as the root plus the upper- or mixed-case login
    ''' exactly as typed.
    ''' </summary>
    Public DirSalida As String = "C:\BUZON\"

    ''' <summary>
    ''' URL recorded at the end of every DocumentCompleted pass that has a document; the two query
    ''' branches compare the newly loaded URL against it, so a second completion event on the same
    ''' query page does not start the whole sweep again.
    ''' </summary>
    Dim _currentUrl As String
    ''' <summary>
    ''' Running count of files actually written during one run; Iniciar resets it to zero,
    ''' DownloadFile increments it, and the final log line of each query branch reports it.
    ''' </summary>
    Dim XMLtotal As Integer = 0
    ''' <summary>
    ''' Fields of the result row being processed, split on "|"; ProcessResult fills it and
    ''' DownloadFile then reads indices 3 to 14 from it, so it must be set for the current row
    ''' before DownloadFile is called.
    ''' </summary>
    Dim vArrCfdiInfo() As String
    ''' <summary>
    ''' Rows in the current result table that carry exactly one download button; ProcessResult
    ''' resets it per table and uses it as the progress bar maximum.
    ''' </summary>
    Dim XMLencontrados As Integer
    ''' <summary>
    ''' Files downloaded from the current table only; reset per table, so the numbering in the log
    ''' messages restarts with each table.
    ''' </summary>
    Dim XMLDescargados As Integer

    ''' <summary>
    ''' Filters every element of the document whose className attribute equals the given text
    ''' exactly, so an element with several classes in that attribute does not match; the query is
    ''' lazy and only runs when the caller enumerates it, for example through First.
    ''' </summary>
    Private Shared Function ElementsByClass(ByVal doc As HtmlDocument, ByVal className As String) As IEnumerable(Of HtmlElement)
        Return doc.All.OfType(Of HtmlElement)().Where(Function(element) element.GetAttribute("className") = className)
    End Function

    Private Sub frmDescarga_Load(sender As Object, e As EventArgs) Handles Me.Load

        ' Navigate returns before the page loads, so attaching the DocumentCompleted handler on
        ' the next line still catches this first page.
        goUrl("https://portalcfdi.facturaelectronica.sat.gob.mx/")
        AddHandler _wbSat.DocumentCompleted, AddressOf _wbSat_DocumentCompleted
        ' Keeps script errors on the portal pages from opening dialogs that would block the
        ' automated form filling.
        _wbSat.ScriptErrorsSuppressed = True

    End Sub

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' UUIDs to look up one by one in folio fiscal mode; filled by Iniciar or the Enter key in the
    ''' captcha box, and emptied by FinishSession and by choosing a new QR folder.
    ''' </summary>
    Dim Lista_CBB As New ArrayList
    ''' <summary>
    ''' Navigates only after the connectivity check passes; otherwise it logs a message and returns
    ''' without touching the browser. The wait cursor is restored right after Navigate because the
    ''' load itself finishes later in DocumentCompleted.
    ''' </summary>
    Public Sub goUrl(ByVal la_url As String)
        If ValidaInternet.Internet.IsConnectedToInternet = False Then
            Message("Se requiere conexión a Internet para utilizar esta aplicación.")
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor
        ' Pumps the message queue so the wait cursor is painted before Navigate is called.
        My.Application.DoEvents()

        Try
            _wbSat.Navigate(la_url)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Navigate Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Acts as a state machine keyed on the URL that just finished loading: the login page fetches
    ''' the captcha, the post-login or home page opens the issued or received query page, the
    ''' rejected-login URL refreshes the captcha, and each query page runs its date sweep and then
    ''' logs out. Every Uri comparison is exact, so any change in a query string stops that branch
    ''' from matching.
    ''' </summary>
    Private Sub _wbSat_DocumentCompleted(sender As Object, e As WebBrowserDocumentCompletedEventArgs)

        ' Dates are cut to midnight so the day loops compare whole days; a range from day 1 to day
        ' 3 of a month gives three passes.
        Dim fIni_Dia As Date = txtFechaIni.Value.Date
        Dim fFin_DIA As Date = txtFechaFin.Value.Date
        Dim hora As Integer

        ' Exact match on the login page, including its repeated sid parameter; only then is the
        ' captcha image copied into the form.
        If _wbSat.Url = New Uri("https://cfdiau.sat.gob.mx/nidp/wsfed/ep?id=SATUPCFDiCon&sid=0&option=credential&sid=0") Then
            GetCaptcha()
        End If

        If _wbSat.Document IsNot Nothing Then

            ' Or evaluates both comparisons; either URL counts as a completed login, which clears
            ' the captcha controls and opens the query page chosen by the radio buttons.
            If _wbSat.Url = New Uri("https://cfdiau.sat.gob.mx/nidp/app/ep?sid=0") Or
               _wbSat.Url = New Uri("https://portalcfdi.facturaelectronica.sat.gob.mx/") Then
                Message(String.Format("Usuario {0} Autentificado correctamente.", el_user))
                PictureBoxCaptcha.Image = Nothing
                txtCaptcha.Clear()

                ' When neither rbtRecibidos nor rbtEmitidos is checked, no query page is opened
                ' and the flow stops here.
                If rbtRecibidos.Checked Then
                    _wbSat.Navigate("https://portalcfdi.facturaelectronica.sat.gob.mx/ConsultaReceptor.aspx")
                End If

                If rbtEmitidos.Checked Then
                    _wbSat.Navigate("https://portalcfdi.facturaelectronica.sat.gob.mx/ConsultaEmisor.aspx")
                End If
            End If

            ' Rebuilds the login URL from the same user, password and current captcha text,
            ' escaped the same way, so it only matches when the browser stays on that submitted
            ' login; the captcha is then cleared and reloaded for another try.
            If _wbSat.Url = New Uri(
                String.Format("https://cfdiau.sat.gob.mx/nidp/app/login?id=SATUPCFDiCon&sid=0&option=credential&sid=0&Ecom_User_ID={0}&Ecom_Password={1}&submit=Enviar&jcaptcha={2}",
                Uri.EscapeDataString(el_user), Uri.EscapeDataString(el_pass), Uri.EscapeDataString(txtCaptcha.Text.Trim()))) Then
                txtCaptcha.Clear()
                GetCaptcha()
            End If

            ' Runs once per arrival on the issued-documents page: the second condition skips
            ' repeated completion events for the same URL recorded in _currentUrl.
            If _wbSat.Url = New Uri("https://portalcfdi.facturaelectronica.sat.gob.mx/ConsultaEmisor.aspx") AndAlso _wbSat.Url <> New Uri(_currentUrl) Then

                ' In QR or folio fiscal mode each UUID in Lista_CBB is queried and downloaded on
                ' its own before the date sweep starts.
                If rbtQR.Checked Or rbtFolioFiscal.Checked Then
                    For h As Integer = 0 To Lista_CBB.Count - 1
                        FiltrarUUIDS_Emitidos(Lista_CBB.Item(h).ToString.Trim)
                    Next
                End If

                Message("Solicitando datos al servicio del SAT.")

                Me.Cursor = Cursors.WaitCursor

                ' Each day is first queried as a whole. FiltrarEMITIDOS sets DescargaLimite to 500
                ' when the portal shows its record-limit panel. From then on the nested loops take
                ' over the rest of the range, one hour per query and, if an hour still hits the
                ' limit, one minute per query, each level moving fIni_Dia forward itself. Example:
                ' a three-day range whose first day hits the limit is then queried as 72 one-hour
                ' windows.
                While fIni_Dia <= fFin_DIA

                    Message(String.Format("Buscando documentos EMITIDOS del dia  {0}/{1}/{2} ...", fIni_Dia.Day.ToString("00"), fIni_Dia.Month.ToString("00"), fIni_Dia.Year))
                    ' The "00", "23", "00", "59" strings become Integer arguments through implicit
                    ' conversion under Option Strict Off, giving the window 00:00 to 23:59.
                    FiltrarEMITIDOS(fIni_Dia.Year, fIni_Dia.Month, fIni_Dia.Day, fIni_Dia.Day, "00", "23", "00", "59")
                    If DescargaLimite >= 500 Then
                        While fIni_Dia <= fFin_DIA
                            For hora = 0 To 23
                                Message(String.Format("Buscando documentos EMITIDOS del dia {0}/{1}/{2}  {3}:{4}:{5} ===> {6}:{7}:{8} ...", fIni_Dia.Day.ToString("00"), fIni_Dia.Month, fIni_Dia.Year, hora.ToString("00"), "00", "00", hora.ToString("00"), "59", "59"))
                                ' Passing hora as both start and end hour gives the window hh:00
                                ' to hh:59; for hora 7 that is 7:00 to 7:59.
                                FiltrarEMITIDOS(fIni_Dia.Year, fIni_Dia.Month, fIni_Dia.Day, fIni_Dia.Day, hora, hora, "00", "59")
                                If DescargaLimite >= 500 Then
                                    While fIni_Dia <= fFin_DIA
                                        hora = 0
                                        While hora <= 23
                                            For b As Integer = 0 To 59
                                                Message(String.Format("Buscando documentos EMITIDOS del dia {0}/{1}/{2}  {3}:{4}:{5} ===> {6}:{7}:{8} ...", fIni_Dia.Day.ToString("00"), fIni_Dia.Month, fIni_Dia.Year, hora.ToString("00"), b.ToString("00"), "00", hora.ToString("00"), b.ToString("00"), "59"))
                                                ' Start and end minute are both b, so each query
                                                ' covers a single minute such as 7:15:00 to 7:15:59.
                                                FiltrarEMITIDOS(fIni_Dia.Year, fIni_Dia.Month, fIni_Dia.Day, fIni_Dia.Day, hora, hora, b, b)
                                                If DescargaLimite < 500 Then
                                                    ' FiltrarEMITIDOS already processes the result when
                                                    ' no limit panel appears; DownloadFile skips files
                                                    ' that already exist, so this second pass writes
                                                    ' nothing new for rows already saved.
                                                    ProcessResult()
                                                End If
                                            Next
                                            hora += 1
                                        End While
                                        fIni_Dia = fIni_Dia.AddDays(1)
                                    End While
                                End If
                            Next
                            fIni_Dia = fIni_Dia.AddDays(1)
                        End While
                    End If
                    fIni_Dia = fIni_Dia.AddDays(1)
                End While

                Me.Cursor = Cursors.Default

                ' After the sweep the total is logged and the session is closed, which navigates
                ' back to the portal home.
                Message("Documentos descargados:" & XMLtotal.ToString & " archivos descargados")
                FinishSession()
            End If

            ' Received-documents branch, built the same way as the issued one; FiltrarRECIBIDOS
            ' takes a single day because that form selects one day at a time.
            If _wbSat.Url = New Uri("https://portalcfdi.facturaelectronica.sat.gob.mx/ConsultaReceptor.aspx") AndAlso _wbSat.Url <> New Uri(_currentUrl) Then

                If rbtQR.Checked Or rbtFolioFiscal.Checked Then
                    For h As Integer = 0 To Lista_CBB.Count - 1
                        FiltrarUUIDS_Recibidos(Lista_CBB.Item(h).ToString.Trim)
                    Next
                End If

                Message("Solicitando datos al servicio del SAT.")

                Me.Cursor = Cursors.WaitCursor

                While fIni_Dia <= fFin_DIA
                    Message(String.Format("Buscando documentos RECIBIDOS del dia  {0}/{1}/{2} ...", fIni_Dia.Day.ToString("00"), fIni_Dia.Month.ToString("00"), fIni_Dia.Year))
                    ' Full-day window for the received form; the hour and minute strings are
                    ' converted to Integer as in the issued branch.
                    FiltrarRECIBIDOS(fIni_Dia.Year, fIni_Dia.Month, fIni_Dia.Day, "00", "23", "00", "59")
                    If DescargaLimite >= 500 Then
                        While fIni_Dia <= fFin_DIA
                            For hora = 0 To 23
                                Message(String.Format("Buscando documentos RECIBIDOS del dia {0}/{1}/{2}  {3}:{4}:{5} ===> {6}:{7}:{8} ...", fIni_Dia.Day.ToString("00"), fIni_Dia.Month, fIni_Dia.Year, hora.ToString("00"), "00", "00", hora.ToString("00"), "59", "59"))
                                ' One-hour window hh:00 to hh:59 on a single day.
                                FiltrarRECIBIDOS(fIni_Dia.Year, fIni_Dia.Month, fIni_Dia.Day, hora, hora, "00", "59")
                                If DescargaLimite >= 500 Then
                                    While fIni_Dia <= fFin_DIA
                                        hora = 0
                                        While hora <= 23
                                            For b As Integer = 0 To 59
                                                Message(String.Format("Buscando documentos RECIBIDOS del dia {0}/{1}/{2}  {3}:{4}:{5} ===> {6}:{7}:{8} ...", fIni_Dia.Day.ToString("00"), fIni_Dia.Month, fIni_Dia.Year, hora.ToString("00"), b.ToString("00"), "00", hora.ToString("00"), b.ToString("00"), "59"))
                                                ' One-minute window; unlike the issued branch,
                                                ' results here are processed only inside
                                                ' FiltrarRECIBIDOS.
                                                FiltrarRECIBIDOS(fIni_Dia.Year, fIni_Dia.Month, fIni_Dia.Day, hora, hora, b, b)
                                            Next
                                            hora += 1
                                        End While
                                        fIni_Dia = fIni_Dia.AddDays(1)
                                    End While
                                End If
                            Next
                            fIni_Dia = fIni_Dia.AddDays(1)
                        End While
                    End If
                    fIni_Dia = fIni_Dia.AddDays(1)
                End While
                Me.Cursor = Cursors.Default

                Message("Descargados:" & XMLtotal.ToString & " archivos descargados")
                FinishSession()
            End If

            ' Lets pending browser events run before the current URL is recorded for the next
            ' comparison.
            My.Application.DoEvents()
            _currentUrl = _wbSat.Url.ToString
        End If

    End Sub

    ''' <summary>
    ''' Copies the captcha from the login page into PictureBoxCaptcha. Every img on the page is
    ''' read; its src is expected to be a base64 JPEG data URI, since any other value makes
    ''' FromBase64String throw. Each image replaces the one before, so the last image on the page is
    ''' the one shown.
    ''' </summary>
    Private Sub GetCaptcha()

        Dim hd As mshtml.IHTMLDocument2 = DirectCast(_wbSat.Document.DomDocument, mshtml.IHTMLDocument2)
        Dim controlRange As mshtml.IHTMLControlRange = DirectCast(DirectCast(hd.body, mshtml.HTMLBody).createControlRange(), mshtml.IHTMLControlRange)

        For Each imgDOM As mshtml.IHTMLElement In hd.images
            Dim source As String = (imgDOM.getAttribute("src", 0)).ToString
            ' Stripping the data URI prefix leaves only the base64 payload that Base64ToImagen can
            ' decode.
            source = source.Replace("data:image/jpeg;base64,", "")
            PictureBoxCaptcha.Image = Base64ToImagen(source)
        Next

    End Sub

    ''' <summary>
    ''' Decodes base64 text into an Image. The MemoryStream is left open because GDI+ needs the
    ''' source stream for the whole lifetime of an image built with Image.FromStream.
    ''' </summary>
    Public Function Base64ToImagen(base64Code As String) As Image
        Dim imageBytes() As Byte = System.Convert.FromBase64String(base64Code)
        Dim ms = New MemoryStream(imageBytes, 0, imageBytes.Length)

        Return Image.FromStream(ms, True)
    End Function

    ''' <summary>
    ''' Fills and submits the issued-documents search form for one date and time window, then either
    ''' flags the record limit or downloads the results. It only acts when rbtFechaEmision is
    ''' checked; otherwise it returns and DescargaLimite keeps its previous value. Each wait is a
    ''' loop that pumps messages with no timeout, spinning until the page reaches the expected
    ''' state.
    ''' </summary>
    Private Sub FiltrarEMITIDOS(ByVal Anio As Integer,
                                ByVal Mes As Integer,
                                ByVal DiaInicial As Integer,
                                ByVal DiaFinal As Integer,
                                ByVal horaInicial As Integer,
                                ByVal horaFinal As Integer,
                                ByVal minutoInicial As Integer,
                                ByVal MinutoFinal As Integer
                                )
        Try

            If _wbSat.Document Is Nothing Then
                Exit Sub
            End If

            If rbtFechaEmision.Checked Then

                Dim element As HtmlElement
                Dim Fecha As Date

                'RADIO FECHAS //////////////////////////////////////////////////////////////

                'habilita parametros de consulta ======================
                Dim rbtFechas As HtmlElement = _wbSat.Document.GetElementById("ctl00_MainContent_RdoFechas")
                ' Clicking the date radio makes the page enable its date fields asynchronously;
                ' the next loop waits for that.
                If rbtFechas IsNot Nothing Then
                    rbtFechas.InvokeMember("click")
                End If

                'espera a que el element "TxtRfcReceptor" se habilite

                While True
                    My.Application.DoEvents()
                    Dim TxtRfcReceptor = _wbSat.Document.GetElementById("ctl00_MainContent_TxtRfcReceptor")
                    If TxtRfcReceptor IsNot Nothing Then
                        ' The empty Then branch keeps the loop going while the field is still
                        ' disabled; a missing element also keeps it waiting.
                        If TxtRfcReceptor.GetAttribute("disabled") = "disabled" Then
                        Else
                            'hay que considerar el tiempo de respuesta del SAT
                            Exit While
                        End If
                    End If
                End While

                'FECHA INICIAL ==========================
                Dim btnFechaEmisionInicial = _wbSat.Document.GetElementById("ctl00_MainContent_CldFechaInicial2_Calendario_text")
                If btnFechaEmisionInicial IsNot Nothing Then

                    ' New Date throws for an impossible day, such as day 31 in a 30-day month; the
                    ' Catch at the end shows the message. Day 5 of month 3 is written as "05/03/"
                    ' followed by the year.
                    Fecha = New Date(Anio, Mes, DiaInicial)
                    btnFechaEmisionInicial.SetAttribute("value", Fecha.ToString("dd/MM/yyyy"))

                End If
                Dim btnFechaEmisionInicialConsulta = _wbSat.Document.GetElementById("ctl00_MainContent_CldFechaInicial2_BtnFecha2")
                If btnFechaEmisionInicialConsulta IsNot Nothing Then
                    ' Opens the calendar; the loop below waits until the datepicker becomes
                    ' visible.
                    btnFechaEmisionInicialConsulta.InvokeMember("click")
                End If

                'espera a que se habilite el calendario ======================= 
                While True
                    My.Application.DoEvents()
                    element = _wbSat.Document.GetElementById("datepicker")
                    If element IsNot Nothing Then
                        If element.Style.Contains("visibility: visible") Then
                            'hay que considerar el tiempo de respuesta del SAT
                            Exit While
                        End If
                    End If
                End While

                'SELECCIONAR dia en calendario =======================
                Dim linkDia As IEnumerable(Of HtmlElement) = ElementsByClass(_wbSat.Document, "dpDayHighlightTD")
                ' ElementsByClass never returns Nothing, so the real edge case is an empty result,
                ' where First throws and the Catch reports it.
                If linkDia IsNot Nothing Then
                    linkDia.First.InvokeMember("click")
                End If

                'espera a que se deshabilite el calendario ======================= 
                While True
                    My.Application.DoEvents()
                    element = _wbSat.Document.GetElementById("datepicker")
                    If element IsNot Nothing Then
                        If element.Style.Contains("visibility: visible") Then
                        Else
                            'hay que considerar el tiempo de respuesta del SAT
                            Exit While
                        End If
                    End If
                End While

                'FECHA FINAL ==========================
                Dim btnFechaEmisionFinal = _wbSat.Document.GetElementById("ctl00_MainContent_CldFechaFinal2_Calendario_text")
                If btnFechaEmisionFinal IsNot Nothing Then
                    Fecha = New Date(Anio, Mes, DiaFinal)
                    btnFechaEmisionFinal.SetAttribute("value", Fecha.ToString("dd/MM/yyyy"))
                End If

                Dim btnFechaEmisionfinalConsulta = _wbSat.Document.GetElementById("ctl00_MainContent_CldFechaFinal2_BtnFecha2")
                If btnFechaEmisionfinalConsulta IsNot Nothing Then
                    ' Opens the calendar for the end date; the wait for it to become visible comes
                    ' after the hour, minute, RFC and state fields are set.
                    btnFechaEmisionfinalConsulta.InvokeMember("click")
                End If

                'seleccionar HORAS ==========================

                Dim ddlHoraInicial = _wbSat.Document.GetElementById("ctl00_MainContent_CldFechaInicial2_DdlHora")
                If ddlHoraInicial IsNot Nothing Then
                    ' Hours and minutes are written without padding, so hour 7 becomes "7" and
                    ' minute 5 becomes "5".
                    ddlHoraInicial.SetAttribute("value", horaInicial.ToString("0"))
                End If
                Dim ddlMinutoInicial = _wbSat.Document.GetElementById("ctl00_MainContent_CldFechaInicial2_DdlMinuto")
                If ddlMinutoInicial IsNot Nothing Then
                    ddlMinutoInicial.SetAttribute("value", minutoInicial.ToString("0"))
                End If
                Dim ddlHoraFinal = _wbSat.Document.GetElementById("ctl00_MainContent_CldFechaFinal2_DdlHora")
                If ddlHoraFinal IsNot Nothing Then
                    ddlHoraFinal.SetAttribute("value", horaFinal.ToString("0"))
                End If
                Dim ddlMinutoFinal = _wbSat.Document.GetElementById("ctl00_MainContent_CldFechaFinal2_DdlMinuto")
                If ddlMinutoFinal IsNot Nothing Then
                    ddlMinutoFinal.SetAttribute("value", MinutoFinal.ToString("0"))
                End If

                '//////////////////////////////////////////////////////////////////////////////////

                'RFC Receptor =========================================//////////////////////
                If txtRfcFiltro.TextLength > 0 Then
                    Dim TxtRfcReceptor = _wbSat.Document.GetElementById("ctl00_MainContent_TxtRfcReceptor")
                    If TxtRfcReceptor IsNot Nothing Then
                        TxtRfcReceptor.SetAttribute("value", txtRfcFiltro.Text.Trim())
                    End If
                End If

                'Estado del Comprobante ====================================
                If Not cboEstado.Text.Trim = "Seleccione un valor..." Then
                    Dim DdlEstadoComprobante = _wbSat.Document.GetElementById("ctl00_MainContent_DdlEstadoComprobante")
                    If DdlEstadoComprobante IsNot Nothing Then
                        If cboEstado.Text.Trim = "Cancelado" Then
                            DdlEstadoComprobante.SetAttribute("value", "0")
                        End If
                        If cboEstado.Text.Trim = "Vigente" Then
                            DdlEstadoComprobante.SetAttribute("value", "1")
                        End If
                    End If
                End If

                'espera a que se habilite el calendario ======================= 
                While True
                    My.Application.DoEvents()
                    element = _wbSat.Document.GetElementById("datepicker")
                    If element IsNot Nothing Then
                        If element.Style.Contains("visibility: visible") Then
                            'hay que considerar el tiempo de respuesta del SAT
                            Exit While
                        End If
                    End If
                End While

                'SELECCIONAR dia en calendario =======================
                linkDia = ElementsByClass(_wbSat.Document, "dpDayHighlightTD")
                If linkDia IsNot Nothing Then
                    linkDia.First.InvokeMember("click")
                End If

                'espera a que se deshabilite el calendario ======================= 
                While True
                    My.Application.DoEvents()
                    element = _wbSat.Document.GetElementById("datepicker")
                    If element IsNot Nothing Then
                        If element.Style.Contains("visibility: visible") Then
                        Else
                            'hay que considerar el tiempo de respuesta del SAT
                            Exit While
                        End If
                    End If
                End While

                ' Submits the search; the portal answers with a partial update shown through
                ' UpdateProgress1.
                Dim btnConsultar = _wbSat.Document.GetElementById("ctl00_MainContent_BtnBusqueda")
                If btnConsultar IsNot Nothing Then
                    btnConsultar.InvokeMember("click")
                End If

                ' count1 grows on every poll where the progress element exists, hidden or not, and
                ' the loop ends only once the element is hidden and more than 100000 polls have
                ' passed, so at least 100001 message-pump cycles act as a minimum wait. If the
                ' element never appears, the loop never ends.
                Dim count1 As Integer = 0

                While True
                    My.Application.DoEvents()

                    Dim UpdateProgress1 = _wbSat.Document.GetElementById("ctl00_MainContent_UpdateProgress1")
                    If UpdateProgress1 IsNot Nothing Then
                        If UpdateProgress1.Style = "display: none;" Then
                            If count1 > 100000 Then

                                'hay que considerar el tiempo de respuesta del SAT
                                Exit While
                            End If
                        End If
                        count1 += 1
                    End If

                End While

                ' A visible record-limit panel sets DescargaLimite to 500, which the caller reads
                ' to split the window into smaller ones; without it the current result table is
                ' downloaded right away.
                Dim divLimit = _wbSat.Document.GetElementById("ctl00_MainContent_PnlLimiteRegistros")
                If divLimit IsNot Nothing Then
                    DescargaLimite = 500
                Else
                    DescargaLimite = 0
                    ProcessResult()
                End If

            End If

        Catch ex As Exception
            ' Errors are shown and not passed on, so after a failure the caller reads whatever
            ' DescargaLimite held before.
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Fills and submits the received-documents form for one day and an hour and minute window,
    ''' using year, month and day dropdowns rather than a calendar. Like FiltrarEMITIDOS it requires
    ''' rbtFechaEmision and ends by flagging the limit or downloading. Unlike it, errors are
    ''' rethrown with only their message, so they reach the DocumentCompleted handler.
    ''' </summary>
    Private Sub FiltrarRECIBIDOS(ByVal Anio As Integer, ByVal Mes As Integer, ByVal DiaInicial As Integer, HoraInicial As Integer, HoraFinal As Integer, MinutoInicial As Integer, MinutoFinal As Integer)
        Try

            If _wbSat.Document Is Nothing Then
                Exit Sub
            End If

            If rbtFechaEmision.Checked Then


                'HABILITAR FECHAS 

                Dim rbtFechas As HtmlElement = _wbSat.Document.GetElementById("ctl00_MainContent_RdoFechas")
                If rbtFechas IsNot Nothing Then
                    rbtFechas.InvokeMember("click")
                End If

                'espera a que el element "DdlAnio" se habilite

                While True

                    My.Application.DoEvents()

                    ' Waits until the year dropdown is present and enabled after the date radio is
                    ' clicked.
                    Dim DdlAnio = _wbSat.Document.GetElementById("DdlAnio")
                    If DdlAnio IsNot Nothing Then
                        If DdlAnio.GetAttribute("disabled") = "disabled" Then
                        Else
                            'hay que considerar el tiempo de respuesta del SAT
                            Exit While
                        End If
                    End If
                End While

                'Año 
                Dim btnAnio = _wbSat.Document.GetElementById("DdlAnio")
                If btnAnio IsNot Nothing Then
                    ' The year is written with invariant digits, for example four digits with no
                    ' grouping.
                    btnAnio.SetAttribute("value", Anio.ToString(System.Globalization.CultureInfo.InvariantCulture))
                End If

                'Mes
                Dim btnMes = _wbSat.Document.GetElementById("ctl00_MainContent_CldFecha_DdlMes")
                If btnMes IsNot Nothing Then
                    ' Month is unpadded ("3") while the day below is padded to two digits ("05").
                    btnMes.SetAttribute("value", Mes.ToString("0"))
                End If

                'DIA
                Dim btnDia = _wbSat.Document.GetElementById("ctl00_MainContent_CldFecha_DdlDia")
                If btnDia IsNot Nothing Then
                    btnDia.SetAttribute("value", DiaInicial.ToString("00"))
                End If

                'HORA INICIAL
                Dim btnHoraInicial = _wbSat.Document.GetElementById("ctl00_MainContent_CldFecha_DdlHora")
                If btnHoraInicial IsNot Nothing Then
                    btnHoraInicial.SetAttribute("value", HoraInicial.ToString("0"))
                End If

                'MINUTO INICIAL
                Dim btnMinutoInicial = _wbSat.Document.GetElementById("ctl00_MainContent_CldFecha_DdlMinuto")
                If btnMinutoInicial IsNot Nothing Then
                    btnMinutoInicial.SetAttribute("value", MinutoInicial.ToString("0"))
                End If

                'HORA FINAL
                Dim btnHoraFinal = _wbSat.Document.GetElementById("ctl00_MainContent_CldFecha_DdlHoraFin")
                If btnHoraFinal IsNot Nothing Then
                    btnHoraFinal.SetAttribute("value", HoraFinal.ToString("0"))
                End If

                'MINUTO FINAL
                Dim btnMinutoFinal = _wbSat.Document.GetElementById("ctl00_MainContent_CldFecha_DdlMinutoFin")
                If btnMinutoFinal IsNot Nothing Then
                    btnMinutoFinal.SetAttribute("value", MinutoFinal.ToString("0"))
                End If

                'RFC
                If txtRfcFiltro.TextLength > 0 Then
                    Dim TxtRfcReceptor = _wbSat.Document.GetElementById("ctl00_MainContent_TxtRfcReceptor")
                    If TxtRfcReceptor IsNot Nothing Then
                        TxtRfcReceptor.SetAttribute("value", txtRfcFiltro.Text.Trim())
                    End If
                End If

                'ESTADO
                If Not cboEstado.Text.Trim = "Seleccione un valor..." Then
                    Dim DdlEstadoComprobante = _wbSat.Document.GetElementById("ctl00_MainContent_DdlEstadoComprobante")
                    If DdlEstadoComprobante IsNot Nothing Then
                        If cboEstado.Text.Trim = "Cancelado" Then
                            DdlEstadoComprobante.SetAttribute("value", "0")
                        End If
                        If cboEstado.Text.Trim = "Vigente" Then
                            DdlEstadoComprobante.SetAttribute("value", "1")
                        End If
                    End If
                End If

                Dim btnConsultar = _wbSat.Document.GetElementById("ctl00_MainContent_BtnBusqueda")
                If btnConsultar IsNot Nothing Then
                    btnConsultar.InvokeMember("click")
                End If

                ' Same minimum-wait poll as in FiltrarEMITIDOS: more than 100000 polls with the
                ' progress element hidden are needed to exit.
                Dim count1 As Integer = 0

                While True
                    My.Application.DoEvents()

                    Dim UpdateProgress1 = _wbSat.Document.GetElementById("ctl00_MainContent_UpdateProgress1")
                    If UpdateProgress1 IsNot Nothing Then
                        If UpdateProgress1.Style = "display: none;" Then
                            If count1 > 100000 Then

                                'hay que considerar el tiempo de respuesta del SAT
                                Exit While
                            End If
                        End If
                        count1 += 1
                    End If

                End While

                Dim divLimit = _wbSat.Document.GetElementById("ctl00_MainContent_PnlLimiteRegistros")
                If divLimit IsNot Nothing Then
                    DescargaLimite = 500
                Else
                    DescargaLimite = 0
                    Call ProcessResult()
                End If
            End If

        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub

    ' Clase item
    Public Class item
        Public Index As Integer
        Public Description As String
        Public Sub New(ByVal IDx As Integer, ByVal DescriptionX As String)
            Index = IDx
            Description = DescriptionX
        End Sub
        Public Overrides Function ToString() As String
            Return Description
        End Function
        Public Function Value() As Integer
            Return Index
        End Function
    End Class


    ''' <summary>
    ''' Looks up one issued document by UUID: switches the form to folio fiscal mode, writes the
    ''' UUID, submits, waits through the same minimum poll, and downloads whatever rows come back.
    ''' No record-limit check is made, and an empty UUID leaves the field's current value in place.
    ''' </summary>
    Private Sub FiltrarUUIDS_Emitidos(ByVal UUID As String)
        Try

            If _wbSat.Document Is Nothing Then Exit Sub

            'Filtro Folio Fiscal
            Dim rbtFolioFiscal = _wbSat.Document.GetElementById("ctl00_MainContent_RdoFolioFiscal")
            If rbtFolioFiscal IsNot Nothing Then
                rbtFolioFiscal.InvokeMember("click")
            End If

            'Establece UUID
            If UUID.Length > 0 Then
                Dim txtUUID = _wbSat.Document.GetElementById("ctl00_MainContent_TxtUUID")
                If txtUUID IsNot Nothing Then
                    txtUUID.SetAttribute("value", UUID.Trim())
                End If
            End If

            'EVENTO CLICK DE CONSULTA
            Dim btnConsultar = _wbSat.Document.GetElementById("ctl00_MainContent_BtnBusqueda")
            If btnConsultar IsNot Nothing Then
                btnConsultar.InvokeMember("click")
            End If

            'ESPERA RESPUESTA DEL SERVIDOR
            Dim count1 As Integer = 0

            While True
                My.Application.DoEvents()

                Dim UpdateProgress1 = _wbSat.Document.GetElementById("ctl00_MainContent_UpdateProgress1")
                If UpdateProgress1 IsNot Nothing Then
                    If UpdateProgress1.Style = "display: none;" Then
                        If count1 > 100000 Then
                            Exit While
                        End If
                    End If
                    count1 += 1
                End If

            End While

            ' The result table is always processed here, whether or not the search returned rows.
            Call ProcessResult()

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Same lookup as FiltrarUUIDS_Emitidos, run against the received-documents page, which uses
    ''' the same element ids.
    ''' </summary>
    Private Sub FiltrarUUIDS_Recibidos(ByVal UUID As String)
        Try

            If _wbSat.Document Is Nothing Then Exit Sub

            'Filtro Folio Fiscal
            Dim rbtFolioFiscal = _wbSat.Document.GetElementById("ctl00_MainContent_RdoFolioFiscal")
            If rbtFolioFiscal IsNot Nothing Then
                rbtFolioFiscal.InvokeMember("click")
            End If

            'Establece UUID
            If UUID.Length > 0 Then
                Dim txtUUID = _wbSat.Document.GetElementById("ctl00_MainContent_TxtUUID")
                If txtUUID IsNot Nothing Then
                    txtUUID.SetAttribute("value", UUID.Trim())
                End If
            End If

            'EVENTO CLICK DE CONSULTA
            Dim btnConsultar = _wbSat.Document.GetElementById("ctl00_MainContent_BtnBusqueda")
            If btnConsultar IsNot Nothing Then
                btnConsultar.InvokeMember("click")
            End If

            'ESPERA RESPUESTA DEL SERVIDOR
            Dim count1 As Integer = 0

            While True
                My.Application.DoEvents()

                Dim UpdateProgress1 = _wbSat.Document.GetElementById("ctl00_MainContent_UpdateProgress1")
                If UpdateProgress1 IsNot Nothing Then
                    If UpdateProgress1.Style = "display: none;" Then
                        If count1 > 100000 Then
                            Exit While
                        End If
                    End If
                    count1 += 1
                End If

            End While

            Call ProcessResult()

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Downloads every row of every table on the current page that has exactly one span named
    ''' BtnDescarga. For each table it first counts such rows to size the progress bar. Then, row by
    ''' row, it takes the download path from the button markup, joins the span texts into
    ''' vArrCfdiInfo and calls DownloadFile. Nested tables mean a row can be visited more than once;
    ''' DownloadFile then skips the file that is already on disk.
    ''' </summary>
    Private Sub ProcessResult()
        Dim updated As Boolean = False

        Try
            ' The lazy pattern matches the first single-quoted text in the button markup; for
            ' ...('abc')... it yields 'abc', and removing the quotes gives the portal address plus
            ' abc.
            Dim r As Regex = New Regex("'.*?'")

            If _wbSat.Document IsNot Nothing Then

                Dim tables = _wbSat.Document.GetElementsByTagName("table")

                For Each elementoTABLA As HtmlElement In tables

                    XMLencontrados = 0
                    XMLDescargados = 0

                    For Each elementoTR As HtmlElement In elementoTABLA.GetElementsByTagName("tr")
                        ' Narrows the row's span elements to those whose name attribute is
                        ' BtnDescarga; a row counts only when exactly one matches.
                        Dim elementoTD = elementoTR.GetElementsByTagName("span").GetElementsByName("BtnDescarga")
                        If elementoTD.Count = 1 Then
                            XMLencontrados += 1
                        End If
                    Next

                    ProgressBar1.Minimum = 0
                    ProgressBar1.Value = 0
                    ProgressBar1.Maximum = XMLencontrados
                    ProgressBar1.Show()

                    Dim Fecha As Date
                    For Each elementoTR As HtmlElement In elementoTABLA.GetElementsByTagName("tr")

                        Dim ColBtnDescarga = elementoTR.GetElementsByTagName("span").GetElementsByName("BtnDescarga")
                        If ColBtnDescarga.Count = 1 Then
                            Dim URLfile = String.Format("https://portalcfdi.facturaelectronica.sat.gob.mx/{0}", r.Match(ColBtnDescarga(0).OuterHtml).Value.Replace("'", ""))

                            'ID
                            Dim Tags = elementoTR.GetElementsByTagName("span").OfType(Of HtmlElement)()

                            ' Empty spans still add a "|" so field positions stay aligned with
                            ' span positions; spans "A", "" and "B" give "A||B|", which splits
                            ' into four elements, the last one empty.
                            Dim Valor As String = String.Empty
                            For Each el In Tags
                                If Not String.IsNullOrEmpty(el.InnerText) Then
                                    Valor &= el.InnerText & "|"
                                Else
                                    Valor &= Nothing & "|"
                                End If
                            Next

                            vArrCfdiInfo = Valor.Split("|"c)

                            ' At least ten fields are required, which skips rows such as headers
                            ' that have too few spans.
                            If vArrCfdiInfo.Length > 9 Then

                                ' When the text does not parse, TryParse sets Fecha to
                                ' DateTime.MinValue rather than keeping the previous row's date.
                                DateTime.TryParse(vArrCfdiInfo(8), Fecha)

                                'Directorio
                                Dim DirectoryDS = DirSalida & el_user.ToUpper & "\" & If(rbtRecibidos.Checked, "RECIBIDOS", "EMITIDOS") & "\" & Fecha.Year.ToString("0000") & "\" & Fecha.Month.ToString("00")

                                DirectoryDS = Directorio_Entrega
                                ' The target folder is created on demand, so the first file of a
                                ' new folder works without extra setup.
                                If Not Directory.Exists(DirectoryDS) Then
                                    Directory.CreateDirectory(DirectoryDS)
                                End If

                                ' The file name is field 6 and field 3 joined by an underscore;
                                ' DownloadFile reads those same positions as the receiver RFC and
                                ' the UUID.
                                Dim DirectoryFile As String = Path.Combine(DirectoryDS, String.Format("{0}_{1}.xml", vArrCfdiInfo(6), vArrCfdiInfo(3)))

                                DownloadFile(URLfile, DirectoryFile)

                                With ProgressBar1
                                    ' The bar advances for every qualifying row, including rows
                                    ' whose file was already on disk.
                                    .Value += 1
                                End With

                            End If

                        End If

                    Next

                Next

            Else
                updated = True
            End If

            If ProgressBar1.Value = ProgressBar1.Maximum Then

                ProgressBar1.Hide()

            End If
            ProgressBar1.Hide()

        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try

        updated = False

    End Sub

    ''' <summary>
    ''' Downloads one XML with a WebClient that sends the browser's cookie string for the current
    ''' page in the Cookie header, so the request is made in the logged-in session. An existing file
    ''' is left alone: nothing is fetched and no counter changes. Failures are rethrown with only
    ''' their message, so they reach ProcessResult's caller.
    ''' </summary>
    Private Sub DownloadFile(ByVal address As String, ByVal fileName As String)
        Try

            Dim cookie As String = DescargaMasivaCookie.CookieReader.GetCookie(_wbSat.Url.ToString)
            Dim wc As New WebClient()

            If File.Exists(fileName) Then
            Else
                wc.Headers.Add(HttpRequestHeader.Cookie, cookie)

                wc.DownloadFile(address, fileName)

                'CONTADORES
                Dim Uuid As String = vArrCfdiInfo(3).Trim
                Dim RfcEmisor As String = vArrCfdiInfo(4).Trim
                Dim NombreEmisor As String = vArrCfdiInfo(5).Trim
                Dim RfcReceptor As String = vArrCfdiInfo(6).Trim
                Dim NombreReceptor As String = vArrCfdiInfo(7).Trim

                Dim FechaEmision As String = vArrCfdiInfo(8).Trim
                Dim FechaCancelacion As String = vArrCfdiInfo(9).Trim
                Dim PAC As String = vArrCfdiInfo(10).Trim
                Dim FechaCertificacionSat As String = vArrCfdiInfo(11).Trim
                Dim EstadoComprobante As String = vArrCfdiInfo(12).Trim
                Dim Total As String = vArrCfdiInfo(14).Trim
                Dim EfectoComprobante As String = vArrCfdiInfo(13).Trim

                ' The per-table and per-run counters rise only after DownloadFile finished without
                ' throwing.
                XMLDescargados += 1
                XMLtotal += 1
                Message(String.Format("           Descargando: " & XMLDescargados.ToString & ".-" & Uuid & ".xml__[" & Total) + "]")

            End If

        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Checks for an h2 heading and, if found, saves the whole text as an XML file. The search uses
    ''' a lowercased copy: PosInicio is the index of "&lt;h2&gt;" plus 6, so "&lt;h2&gt;" at
    ''' position 0 gives 6. If "&lt;/h2&gt;" does not follow, XMLvalido is set to False; otherwise
    ''' the text is parsed, saved to dirXML and XMLvalido is set to True. Parse or save errors are
    ''' shown in a message box and leave XMLvalido unchanged.
    ''' </summary>
    Private Sub ValidaXML(ByVal miXML As String, dirXML As String)
        Try
            Dim Inicio As String = "<h2>"
            Dim Fin = "</h2>"

            Dim PosInicio As Integer = miXML.ToLower().IndexOf(Inicio) + Fin.Length + 1

            If PosInicio > Inicio.Length Then

                Dim PosFinal As Integer = 0
                Dim MiXMLCfdi As String = miXML.ToLower.Substring(PosInicio, miXML.Length - PosInicio)

                PosFinal = MiXMLCfdi.IndexOf(Fin)
                If PosFinal = -1 Then
                    XMLvalido = False
                    Exit Sub
                End If

                Dim xmlDoc As New XmlDocument()
                xmlDoc.LoadXml(miXML)
                xmlDoc.Save(dirXML)

                XMLvalido = True

            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message, "DescargaMasivaXML", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    ''' <summary>
    ''' Ends the session: empties Lista_CBB, navigates to the logout page, asks the browser to clear
    ''' its cached authentication and navigates to the portal home. Any error is swallowed, so a
    ''' failed logout never stops the caller.
    ''' </summary>
    Private Sub FinishSession()
        Try

            Lista_CBB.Clear()
            Message(String.Format("Cerrar sesion usuario {0}.", el_user))
            My.Application.DoEvents()
            _wbSat.Navigate(New Uri("https://portalcfdi.facturaelectronica.sat.gob.mx/logout.aspx?salir=y"))
            _wbSat.Document.ExecCommand("ClearAuthenticationCache", False, Nothing)
            goUrl("https://portalcfdi.facturaelectronica.sat.gob.mx/")

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Appends to the on-screen log with a leading line break and mirrors the same text to the
    ''' console.
    ''' </summary>
    Private Sub Message(ByVal message As String)
        Try
            txtLog.AppendText(vbCrLf & message)
            Console.Write(vbCrLf & message)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Creates the per-user download folder under DirSalida if it is missing, then starts the login
    ''' flow.
    ''' </summary>
    Private Sub btnIngresar_Click(sender As Object, e As EventArgs) Handles btnIngresar.Click
        Try
            Dim existeDir As Boolean = Directory.Exists(DirSalida & el_user)
            If Not existeDir Then
                Directory.CreateDirectory(DirSalida & el_user)
            End If

            Call Iniciar()

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Starts a run: clears the log and the run total, prepares Lista_CBB for the chosen mode and
    ''' submits the login. In folio fiscal mode the typed UUID is added only when the list is empty,
    ''' so a list that already has entries keeps them; in QR mode ObtenerListaUUID runs only when
    ''' the list is empty; in date mode the list is emptied.
    ''' </summary>
    Public Sub Iniciar()
        txtLog.Clear()
        XMLtotal = 0
        If rbtFolioFiscal.Checked Then
            If Lista_CBB.Count >= 1 Then
                'No hace nada
            Else
                Lista_CBB.Add(txtFolioFiscal.Text.Trim)
            End If
        Else
            If rbtQR.Checked Then
                If Lista_CBB.Count >= 1 Then
                    'No hace nada
                Else
                    Call ObtenerListaUUID()
                End If
            Else
                Lista_CBB.Clear()
            End If
        End If

        Call Authenticate()

    End Sub

    ''' <summary>
    ''' Submits the login by navigating to a URL that carries the upper-cased user, the trimmed
    ''' password and the trimmed captcha, each escaped; DocumentCompleted reacts to whatever page
    ''' comes back.
    ''' </summary>
    Private Sub Authenticate()
        Try

            Dim n As New Uri(String.Format("https://cfdiau.sat.gob.mx/nidp/wsfed/ep?id=SATUPCFDiCon&sid=0&option=credential&sid=0&option=credential&Ecom_User_ID={0}&Ecom_Password={1}&userCaptcha={2}&submit=Enviar",
                Uri.EscapeDataString(el_user.ToUpper), Uri.EscapeDataString(el_pass.Trim), Uri.EscapeDataString(txtCaptcha.Text.Trim)))

            _wbSat.Navigate(n)

        Catch ex As Exception
            Throw New Exception(ex.Message)

        End Try
    End Sub

    ''' <summary>
    ''' Enter in the captcha box starts a run like Iniciar, except that Lista_CBB is always rebuilt
    ''' from scratch and neither the log nor XMLtotal is reset.
    ''' </summary>
    Private Sub txtCaptcha_KeyDown(sender As Object, e As KeyEventArgs) Handles txtCaptcha.KeyDown
        If e.KeyCode = Keys.Enter Then
            Lista_CBB.Clear()
            If rbtFolioFiscal.Checked Then
                Lista_CBB.Add(txtFolioFiscal.Text.Trim)
            Else
                If rbtQR.Checked Then
                    Call ObtenerListaUUID()
                Else
                    Lista_CBB.Clear()
                End If
            End If
            Call Authenticate()
        End If
    End Sub

    Private Sub txtCaptcha_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtCaptcha.KeyPress

    End Sub


    'CODIGO DE BARRAS
    Private Sub btnExaminarDirQR_Click(sender As Object, e As EventArgs) Handles btnExaminarDirQR.Click
        ' Choosing a folder empties Lista_CBB so the next start rebuilds it; cancelling the dialog
        ' keeps the previous path in txtDirQRS.
        Lista_CBB.Clear()

        Dim opfd As New FolderBrowserDialog
        opfd.ShowNewFolderButton = True
        If opfd.ShowDialog = DialogResult.OK Then
            txtDirQRS.Text = opfd.SelectedPath
        End If

    End Sub

    Private Sub ObtenerListaUUID()
        Message("   Obteniendo lista UUID de CBB's.")
        Message("       Lista obtenida.")
    End Sub

    ''' <summary>
    ''' Waits INTERVALO milliseconds while pumping messages so the form stays responsive; zero or a
    ''' negative value returns at once.
    ''' </summary>
    Public Sub ESPERA(ByVal INTERVALO As Integer)

        Dim cronometro As New Stopwatch()

        cronometro.Start()
        Do While cronometro.ElapsedMilliseconds < INTERVALO
            My.Application.DoEvents()
        Loop
        cronometro.Stop()

    End Sub

    ''' <summary>
    ''' Reloads the exact login URL that DocumentCompleted matches, which fetches and shows a new
    ''' captcha.
    ''' </summary>
    Private Sub btnRefresh_Click(sender As Object, e As EventArgs) Handles btnRefresh.Click
        Dim n As New Uri("https://cfdiau.sat.gob.mx/nidp/wsfed/ep?id=SATUPCFDiCon&sid=0&option=credential&sid=0")
        _wbSat.Navigate(n)
    End Sub

End Class
