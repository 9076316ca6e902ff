' Describes one step of a workflow: the cycle it belongs to, its key, name, description, position,
' two permission flags and a rules text. FieldNames maps each property to its column name. Every
' property stores and returns its value unchanged. Nothing here enforces ordering or uniqueness,
' so any sequencing by OrdenDelPaso happens in code that uses these objects.
Namespace eBook.EntityObjects.InternalBooks

    Public Class CLS_PasosFlujoDeTrabajoInfo

        ''' <summary>
        ''' Sets nothing, so strings start as Nothing, OrdenDelPaso as 0 and both flags as False.
        ''' </summary>
        Public Sub New()

        End Sub

#Region "Atributos"
        Private _id As Integer
        ''' <summary>
        ''' IdCiclo is a String, unlike the Integer ids elsewhere in these classes, so compare it as
        ''' text.
        ''' </summary>
        Private _idCiclo As String
        Private _clavePaso As String
        Private _nombre As String
        Private _descripcion As String
        ''' <summary>
        ''' Any Integer is accepted, including duplicates, 0 or negatives. Step order relies on
        ''' callers keeping the values distinct.
        ''' </summary>
        Private _ordenDelPaso As Integer
        Private _permiteImportarDocto As Boolean
        Private _digitalizaParaFirmar As Boolean
        ''' <summary>
        ''' Free text stored exactly as given. No parsing or checking happens here.
        ''' </summary>
        Private _reglasPaso As String
#End Region 'Atributos

#Region "Propiedades"
        Public Property Id() As Integer
            Get
                Return _id
            End Get
            Set(ByVal value As Integer)
                _id = value
            End Set
        End Property

        Public Property IdCiclo() As String
            Get
                Return _idCiclo
            End Get
            Set(ByVal value As String)
                _idCiclo = value
            End Set
        End Property

        Public Property ClavePaso() As String
            Get
                Return _clavePaso
            End Get
            Set(ByVal value As String)
                _clavePaso = value
            End Set
        End Property

        Public Property Nombre() As String
            Get
                Return _nombre
            End Get
            Set(ByVal value As String)
                _nombre = value
            End Set
        End Property

        Public Property Descripcion() As String
            Get
                Return _descripcion
            End Get
            Set(ByVal value As String)
                _descripcion = value
            End Set
        End Property

        Public Property OrdenDelPaso() As Integer
            Get
                Return _ordenDelPaso
            End Get
            Set(ByVal value As Integer)
                _ordenDelPaso = value
            End Set
        End Property

        Public Property PermiteImportarDocto() As Boolean
            Get
                Return _permiteImportarDocto
            End Get
            Set(ByVal value As Boolean)
                _permiteImportarDocto = value
            End Set
        End Property

        Public Property DigitalizaParaFirmar() As Boolean
            Get
                Return _digitalizaParaFirmar
            End Get
            Set(ByVal value As Boolean)
                _digitalizaParaFirmar = value
            End Set
        End Property

        Public Property ReglasPaso() As String
            Get
                Return _reglasPaso
            End Get
            Set(ByVal value As String)
                _reglasPaso = value
            End Set
        End Property

#End Region '"Propiedades"

#Region "Constantes"

        Public Class FieldNames
            ''' <summary>
            ''' The Id property maps to "Num_Doc".
            ''' </summary>
            Public Const Id As String = "Num_Doc"
            Public Const IdCiclo As String = "IdCiclo"
            Public Const ClavePaso As String = "ClavePaso"
            Public Const Nombre As String = "Nombre"
            Public Const Descripcion As String = "Descripcion"
            Public Const OrdenDelPaso As String = "OrdenDelPaso"
            Public Const PermiteImportarDocto As String = "PermiteImportarDocto"
            Public Const DigitalizaParaFirmar As String = "DigitalizaParaFirmar"
            Public Const ReglasPaso As String = "ReglasPaso"
        End Class

#End Region '"Constantes"

    End Class

End Namespace
