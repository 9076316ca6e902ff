Imports LORVAVEX.MINETRA.CoreFoundation.Utils.Config
Imports LORVAVEX.MINETRA.CoreFoundation.Sentences
Imports DevExpress.XtraEditors

Namespace eBook
''' <summary>
''' One report-book section. It stacks below the sibling sections in the work panel and hides itself
''' when it has no visible selector.
''' </summary>
Public Class CTRL_REPPROMPT

    ' Campos privados
    Private _BookRow As DataRow
    Private _dtCopyBooks As DataTable
    Private _padre As Panel
    Private _idcontrol As Integer = 0
    Private _idpadre As Integer

    ''' <summary>
    ''' Define una nueva instancia de Control de Repetitivos
    ''' </summary>
    ''' <param name="pnlAreatrabajo">Panel que contendra al control</param>
    ''' <param name="Row">Fila que contiene la configuracion del Libro</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal pnlAreatrabajo As Panel, ByVal Row As DataRow, ByVal dtBooks As DataTable, ByVal Id As Integer, ByVal IdPadre As Integer)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        _padre = pnlAreatrabajo
        _BookRow = Row
        _dtCopyBooks = dtBooks
        _idcontrol = Id
        _idpadre = IdPadre
    End Sub

    ''' <summary>
    ''' This holds the Id of the parent section, which Selc_AffectSons compares against its own Id.
    ''' </summary>
    Property CtrlPadre() As Integer
        Get
            Return _idpadre
        End Get
        Set(ByVal value As Integer)
            _idpadre = value
        End Set
    End Property

    Property Id() As Integer
        Get
            Return _idcontrol
        End Get
        Set(ByVal value As Integer)
            _idcontrol = value
        End Set
    End Property

    Public ReadOnly Property idBook() As Integer
        Get
            ' When the row or IdBook is missing, no value is assigned, so 0 is returned.
            If Not IsNothing(_BookRow) AndAlso Not IsDBNull(_BookRow("IdBook")) Then
                Return CInt(_BookRow("IdBook"))
            End If
        End Get
    End Property

    Public Sub addControl()
        Try
            If Not _padre Is Nothing AndAlso Not _BookRow Is Nothing Then
                ' Y is the summed height of the sections already in the parent. For example,
                ' heights 72, 0 and 72 give Y = 144. This section is not counted because it is
                ' added last.
                Me.Location = New Point(0, getCurrentLocation)

                If Not _dtCopyBooks Is Nothing AndAlso _dtCopyBooks.Rows.Count > 0 Then
                    Dim cRows() As DataRow = _dtCopyBooks.Select("Nro_Book_Ctrl = " & _BookRow("IdBook"), "", DataViewRowState.CurrentRows)
                    If cRows.Length > 0 Then
                        ' Only the first matching copy-book row supplies the caption.
                        Me.Labelf2.Text = cRows(0).Item("Name_Book_Ctrl").ToString.Trim
                    End If
                End If

                Me.Label1.Text = _BookRow("Prompt").ToString.Trim

                'Ocultamos el control repetitivo al validar el modo predeterminado.
                If Not IsDBNull(_BookRow("Default")) AndAlso _BookRow("Default") = 1 Then
                    ' A height of 0 keeps later siblings from leaving a gap for this hidden
                    ' section.
                    Me.Height = 0
                    Me.Visible = False
                End If

                'Ahora validamos las busquedas que hubiera.
                addControlsFind()
                ' This must run after the selectors exist, since it counts the ones left visible.
                validateEmptyPanel()
                Me.Width = _padre.Width
                ' This must stay the final step so the location above excludes this section. If
                ' anything earlier throws, the section is never added.
                _padre.Controls.Add(Me)
            End If
        Catch ex As Exception
            MessageBox.Show("addControl - " & ex.TargetSite.Name & vbCrLf & ex.Message, MsgTitleError, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub

    Private Sub validateEmptyPanel()
        Try
            If countVisibleChilds() <= 0 Then
                Me.Height = 0
                Me.Visible = False
            End If
        Catch ex As Exception
            MessageBox.Show("validateEmptyPanel - " & ex.TargetSite.Name & vbCrLf & ex.Message, MsgTitleError, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub addControlsFind()
        Try
            Dim mConfig As DataTable = CLS_CONFIGIMPORTEXCEL.getConfigTable2(CLS_BLOQUE.getTemplateFromBook(CInt(_BookRow("IdBook"))))
            If Not mConfig Is Nothing AndAlso mConfig.Rows.Count > 0 Then
                ' Each search number from 1 to 5 gets a selector only when it has a config row and
                ' the book has a matching PromptN column.
                For x As Integer = 1 To 5
                    Dim cRows() As DataRow = mConfig.Select("NumSearch = " & CStr(x), "", DataViewRowState.CurrentRows)
                    If cRows.Length > 0 AndAlso _BookRow.Table.Columns.Contains("Prompt" & CStr(x)) Then
                        Dim selc As New CTRL_SELPROMPT(Me.Panel1, cRows(0), x)
                        selc.addControl()

                        ' A PromptN value of 0 hides the selector, so countVisibleChilds skips it.
                        If Not IsDBNull(_BookRow("Prompt" & CStr(x))) AndAlso _BookRow("Prompt" & CStr(x)) = 0 Then
                            selc.Width = 0
                            selc.Visible = False
                        End If

                        'Usamos la clase de CTRL_SELPROMPT como tipo para manejar los eventos. 
                        AddHandler selc.My_AffectSonsEvent, AddressOf Selc_AffectSons
                    End If
                Next
            End If
        Catch ex As Exception
            MessageBox.Show("addControlsFind - " & ex.TargetSite.Name & vbCrLf & ex.Message, MsgTitleError, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub Selc_AffectSons(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            If GetType(CTRL_SELPROMPT).Equals(sender.GetType) Then
                For Each child As Control In _padre.Controls
                    ' Only sections of exactly this type whose CtrlPadre equals this section's Id
                    ' count as children. Every child is scanned, not just the first.
                    If GetType(CTRL_REPPROMPT).Equals(child.GetType) AndAlso DirectCast(child, CTRL_REPPROMPT).CtrlPadre = _idcontrol Then
                        ' The typed loop casts each item, so Panel1 must hold only CTRL_SELPROMPT
                        ' controls, or the cast throws.
                        For Each ch As CTRL_SELPROMPT In DirectCast(child, CTRL_REPPROMPT).Panel1.Controls
                            'Comparamos el campo PROMPT para saber si se trata del mismo control.
                            If (ch.PROMPT.Trim.ToUpper = DirectCast(sender, CTRL_SELPROMPT).PROMPT.Trim.ToUpper) Then
                                ' The sender's text is trimmed before it is copied into each
                                ' child's matching selector.
                                ch.textbox.Text = DirectCast(sender, CTRL_SELPROMPT).textbox.Text.Trim
                            End If
                        Next
                    End If
                Next
            End If
        Catch ex As Exception
            MessageBox.Show("Selc_AffectSons - " & ex.TargetSite.Name & vbCrLf & ex.Message, MsgTitleError, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Método que regresa el número de controles tipo CTRL_REPPROMPT que existen
    ''' dentro del panel del área de trabajo.
    ''' </summary>
    ''' <returns>Número entero indicando el número de controles CTRL_REPPROMPT que existen.</returns>
    ''' <remarks></remarks>
    Private Function countControls() As Integer
        Dim count As Integer = 0
        For Each child As Control In _padre.Controls
            If GetType(CTRL_REPPROMPT).Equals(child.GetType) Then
                count = count + 1
            End If
        Next

        Return count
    End Function

    ''' <summary>
    ''' Método que regresa el número de controles tipo CTRL_SELPROMPT que existen 
    ''' tengan altura mayor a 0 y tambien sean visibles.
    ''' </summary>
    ''' <returns>Número entero indicando el número de controles CTRL_SELPROMPT que estan visibles.</returns>
    ''' <remarks></remarks>
    Private Function countVisibleChilds() As Integer
        Dim count As Integer = 0
        For Each child As CTRL_SELPROMPT In Panel1.Controls
            If child.Height > 0 AndAlso child.Visible Then
                count = count + 1
            End If
        Next

        Return count
    End Function

    ''' <summary>
    ''' Obtiene la coordenada actual del último control agregado.
    ''' </summary>
    ''' <returns>Entero que representa el Point.Y donde esta ubicado el último control.</returns>
    ''' <remarks></remarks>
    Private Function getCurrentLocation() As Integer
        Try
            Dim _Y As Integer = 0
            For Each ctrl As Control In _padre.Controls
                If GetType(CTRL_REPPROMPT).Equals(ctrl.GetType) Then
                    _Y = _Y + ctrl.Height
                End If
            Next
            Return _Y
        Catch ex As Exception
            ' After the message, the function returns 0, which places the section at the top.
            MessageBox.Show("getCurrentLocation - " & ex.TargetSite.Name & vbCrLf & ex.Message, MsgTitleError, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function

End Class
End Namespace
