Namespace eBook
''' <summary>Clase que maneja la parte central o descripción de la curva de interés</summary>
Public Class CTRL_PARTBOOK
    Inherits System.Windows.Forms.UserControl

    Dim p_Preguntar As Boolean = True
    Dim p_ViewSeleccion As Boolean = False

    Public Sub New(ByVal pnlAreaTrabajo As System.Windows.Forms.Panel, ByVal RowPrompt As System.Data.DataRow)

        InitializeComponent()

        ' addControl and ControlCount both work on this panel.
        p_Panel_Desc_Prompt = pnlAreaTrabajo

        ' The ids are copied only when a row is given and none of the three fields is DBNull.
        ' Otherwise they stay at 0, and later code that needs them must set the properties first.
        If Not RowPrompt Is Nothing AndAlso Not IsDBNull(RowPrompt("ENC_ID")) AndAlso Not IsDBNull(RowPrompt("HelpId")) AndAlso Not IsDBNull(RowPrompt("ListOrder")) Then
            p_IdPrompt = CInt(RowPrompt("ENC_ID"))
            p_IdHelp = CInt(RowPrompt("HelpId"))
            p_listOrder = CInt(RowPrompt("ListOrder"))
        End If
    End Sub

    Private Sub txtSeleccion_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSeleccion.GotFocus
        ' The panel must sit on a frmInputReportQuestions form whose status bar has at least two
        ' panels. Otherwise the cast or the index fails.
        CType(p_Panel_Desc_Prompt.FindForm(), frmInputReportQuestions).StaBar.Panels(1).Text = "Use F4 Para Consultar Bloques Disponibles"
    End Sub

    Private Sub txtSeleccion_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtSeleccion.KeyDown

        ' key.F4 muestra un help que nos apoya a seleccionar el prompt adecuado

        Dim tabEst As New CLS_TAB_EST(p_IdHelp)

        If e.KeyCode = Keys.F4 Then  ' lo que se muestra aqui es el texto del prompt seleccionado
            Dim row As DataRow = tabEst.showSimpleHelp
            ' If the help list returns no row, the current text is kept.
            If Not row Is Nothing Then
                txtSeleccion.Text = row.Item(tabEst.CAMPO1).ToString.Trim
            End If
        End If
    End Sub

    ''' <summary>propiedad que activa si se muestra o no el prompt</summary>
    ''' <value>True or False</value>
    ''' <remarks>Si la propiedad esta en True entonces se muestra el prompt en el control de lo contrario se muestra el campo para seleccionar el prompt a traer</remarks>
    Public WriteOnly Property ViewSeleccion() As Boolean
        Set(ByVal value As Boolean)

            p_ViewSeleccion = value

            ' Only True has an effect. Setting False leaves the check box and text box as they
            ' already are.
            If p_ViewSeleccion Then
                p_Preguntar = False
                chkPreguntar.Visible = False
                txtSeleccion.Visible = True
            End If
        End Set
    End Property

    ''' <summary>Registro interno de la tabla de prompts</summary>
    ''' <value>Entero que identifica el registro interno que tiene el prompt dentro de la tabla EST_PROMPT</value>
    Public Property IdPrompt() As Integer
        Get
            Return p_IdPrompt
        End Get
        Set(ByVal Value As Integer)
            p_IdPrompt = Value
        End Set
    End Property

    Private p_IdPrompt As Integer

    ''' <summary>Registro interno de la tabla de ayudas</summary>
    ''' <value>Entero que identifica el registro interno que tiene la ayuda dentro de la tabla EST_HELPS</value>
    Public Property IdHelp() As Integer
        Get
            Return p_IdHelp
        End Get
        Set(ByVal Value As Integer)
            p_IdHelp = Value
        End Set
    End Property
    Private p_IdHelp As Integer

    ''' <summary>Orden del control dentro de la reunión de prompts del módulo eBook</summary>
    ''' <value>Entero que represente el valor por el cual se ordenará el control dentro de del area de trabajo de prompts</value>
    Public Property listOrder() As Integer
        Get
            Return p_listOrder
        End Get
        Set(ByVal Value As Integer)
            p_listOrder = Value
        End Set
    End Property
    Private p_listOrder As Integer

    ''' <summary>Procedimiento para agregar un control por cada prompt que exista en la configuración de la vista del eBook seleccionada</summary>
    Public Sub addControl()

        Try
            ' The position is taken before the control is added, so the count excludes this
            ' control and each new one lands 25 pixels below the last. With two controls already
            ' in the panel, this one goes at (10, 50).
            Location = New System.Drawing.Point(10, ControlCount * 25)

            p_Panel_Desc_Prompt.Controls.Add(Me)

        Catch ex As Exception
            MessageBox.Show("Procedure " & ex.TargetSite.Name & " Error: " & ex.Message, "Minetra eBook Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>Panel en el cual se agrega el control de los prompt</summary>
    Dim p_Panel_Desc_Prompt As Windows.Forms.Panel

    ''' <summary>Cuando se inserta un prompt en tiempo de ejecución se debe saber dónde se quiere ubicar en el grid que contiene el explorador de propiedades</summary>
    ''' <returns>Retorna la cantidad de controles agregados al determinado panel</returns>
    Public Function ControlCount() As Integer

        ' contador de prompt
        Dim counter As Integer = 0

        Try
            If p_Panel_Desc_Prompt Is Nothing = False Then

                For Each obj As CTRL_PARTBOOK In p_Panel_Desc_Prompt.Controls
                    counter += 1
                Next

                Return counter

            End If

            ' When no panel was given, the function returns the Integer default of 0.
            Exit Function

        Catch ex As Exception
            MessageBox.Show("Procedure " & ex.TargetSite.Name & " Error: " & ex.Message, "Minetra eBook Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Function

End Class
End Namespace
