' Holds plain data classes for campaign, client-subset, core-business, customer-page,
' configuration and hotel-company records. Each carries the column names its properties map to,
' either in a nested FieldName class or as Field_ constants on the class itself. Most classes are
' bare auto-properties with defaults. CLS_HotelCompanyInfo is the exception: its setters normalise
' text on assignment by trimming it, uppercasing it and cutting it to a fixed maximum length, and
' its key and name setters throw instead of storing bad input. No class keeps shared state or
' needs a call order.
Namespace CRM.EntityObjects
    Public Class CLS_CampainDetailInfo
#Region "Miembros"
        Public Property Id As Integer
        Public Property CampainIdId As Integer
        Public Property CompanyId As Integer
#End Region

        ''' <summary>
        ''' The constant names here do not match the property names (IdField for Id, Campain for
        ''' CampainIdId, Company for CompanyId), so look them up by the column they hold rather than
        ''' by property.
        ''' </summary>
        Public Class FieldName
            Public Const IdField As String = "num_doc"
            Public Const Campain As String = "CampainId"
            Public Const Company As String = "CompanyId"
        End Class
    End Class

    Public Class CLS_CampainInfo

#Region "Miembros"

        ''' <summary>
        ''' Id is Long here, unlike the Integer Id of most classes in this namespace.
        ''' </summary>
        Public Property Id As Long

        Public Property Name() As String = String.Empty

        Public Property Description() As String = String.Empty

#End Region
        Public Class FieldName

            ''' <summary>
            ''' Every column-name set in this file uses num_doc for the key. Name and Description
            ''' use NameOf and so equal the property names.
            ''' </summary>
            Public Const Id As String = "num_doc"
            Public Const Name As String = NameOf(CLS_CampainInfo.Name)
            Public Const Description As String = NameOf(CLS_CampainInfo.Description)

        End Class
    End Class

    Public Class CLS_ClientSubsetInfo
#Region "Miembros"

        Public Property Id() As Integer
        Public Property Nombre() As String = String.Empty
        Public Property Descripcion() As String = String.Empty
        Public Property Sentencia() As String = String.Empty

#End Region

#Region "Metodos"

        ''' <summary>
        ''' Returns Nombre so that anything showing the object as text displays the subset name.
        ''' That is an empty string by default and is Nothing only if Nombre was explicitly set to
        ''' Nothing.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return Nombre
        End Function

#End Region


        Public Class FieldName

#Region "Miembros"
            Public Const Id As String = "num_doc"
            Public Const Nombre As String = NameOf(CLS_ClientSubsetInfo.Nombre)
            Public Const Descripcion As String = NameOf(CLS_ClientSubsetInfo.Descripcion)
            Public Const Sentencia As String = NameOf(CLS_ClientSubsetInfo.Sentencia)
#End Region

        End Class

    End Class

    Public Class CLS_CoreBusiness_Info
#Region "Miembros"

        ''' <summary>
        ''' Column names are kept as Field_ constants on the class itself rather than in a nested
        ''' FieldName class, so callers reach them as CLS_CoreBusiness_Info.Field_Id.
        ''' </summary>
        Public Const Field_Id As String = "num_doc"
        Public Const Field_CoreBusiness As String = "CoreBusiness"

        Public Property Id As Integer
        Public Property CoreBusiness As String = String.Empty

#End Region
    End Class

    Public Class CLS_CustomerAdditionalInfo
#Region "Miembros"
        ''' <summary>
        ''' The values are fixed explicitly at 0 and 1, so a stored integer maps back to the same
        ''' member even if the members are reordered. Any new member needs its own distinct number.
        ''' </summary>
        Public Enum eRelationType
            OneToOne = 0
            OneToMany = 1
        End Enum
#End Region

#Region "Miembros"
        Public Property Id As Integer
        Public Property BookId As Integer
        Public Property PageName As String = String.Empty
        Public Property PageDescription As String = String.Empty
        Public Property RelationType As eRelationType
        Public Property RelationFieldName As String = String.Empty
        Public Property ViewId As Integer
#End Region

        Public Class FieldName
#Region "Miembros"

            Public Const Id As String = "num_doc"
            Public Const BookId As String = "BookId"
            Public Const PageName As String = NameOf(CLS_CustomerAdditionalInfo.PageName)
            Public Const PageDescription As String = NameOf(CLS_CustomerAdditionalInfo.PageDescription)
            Public Const RelationType As String = NameOf(CLS_CustomerAdditionalInfo.RelationType)
            ''' <summary>
            ''' RelationFieldName is stored under the column RelationField. That literal differs
            ''' from the property name, so renaming either side needs a matching edit here.
            ''' </summary>
            Public Const RelationFieldName As String = "RelationField"
            Public Const ViewId As String = NameOf(CLS_CustomerAdditionalInfo.ViewId)

#End Region

        End Class
    End Class

    Public Class CLS_GeneralConfigInfo

#Region "Miembros"

        ''' <summary>
        ''' Like CLS_CoreBusiness_Info, this class keeps its column names as class-level Field_
        ''' constants. AllowFrontReplication maps to the column FrontReplication.
        ''' </summary>
        Public Const Field_Id As String = "num_doc"
        Public Const Field_AllowFrontReplication = "FrontReplication"
        Public Const Field_ClientNextCode As String = "ClientNextCode"

        Public Property Id() As Integer
        Public Property ClientNextCode As String = String.Empty
        Public Property AllowFrontReplication As Boolean

#End Region

    End Class

    ''' <summary>
    ''' Every text property is backed by a field initialised to String.Empty, so its getter returns
    ''' "" rather than Nothing until it is assigned. CveCia and NomCia validate their input and
    ''' throw. The other setters silently ignore null or empty input and otherwise store the
    ''' trimmed, uppercased text cut to a fixed length by Mid.
    ''' </summary>
    Public Class CLS_HotelCompanyInfo

#Region "Miembros"

        Private _CveCia As String = String.Empty
        Public Property CveCia() As String
            Get
                Return _CveCia
            End Get
            Set(value As String)
                ' The length test runs on the untrimmed value, but the stored value is trimmed. So
                ' " ab " (length 4) passes and stores "AB", "ABCDE" (length 5) throws, and "   "
                ' passes and stores "". Null or empty input throws, so the key cannot be cleared
                ' by assigning "", even though a fresh instance starts with an empty key.
                If Not String.IsNullOrEmpty(value) AndAlso value.Length > 0 AndAlso value.Length < 5 Then
                    _CveCia = value.Trim().ToUpper()
                    Return
                End If
                ' Thrown as a plain Exception, so callers cannot catch it by a narrower exception
                ' type.
                Throw New Exception("La clave de la compañía no es válida.")
            End Set
        End Property

        Private _NomCia As String = String.Empty
        Public Property NomCia() As String
            Get
                Return _NomCia
            End Get
            Set(value As String)
                ' Accepts 1 to 100 characters before trimming. At 101 characters it throws rather
                ' than truncating, unlike the setters below, which cut silently.
                If Not String.IsNullOrEmpty(value) AndAlso value.Length > 0 AndAlso value.Length <= 100 Then
                    _NomCia = value.Trim().ToUpper()
                    Return
                End If
                Throw New Exception("El nombre de la compañía no es válido.")
            End Set
        End Property

        ''' <summary>
        ''' TypTab defaults to the character F and has no validation, so any Char can be assigned.
        ''' </summary>
        Public Property TypTab() As Char = "F"c

        Private _Direcc As String = String.Empty
        Public Property Direcc() As String
            Get
                Return _Direcc
            End Get
            Set(value As String)
                ' Null or empty input is ignored and the previous value stays, so assigning ""
                ' cannot clear the field. Whitespace-only input passes this test, is trimmed to ""
                ' and is stored. Otherwise the value is trimmed first and Mid keeps at most 100
                ' characters: a 120-character address stores its first 100, and a shorter one is
                ' stored whole.
                If Not String.IsNullOrEmpty(value) Then
                    _Direcc = Mid(value.Trim().ToUpper(), 1, 100)
                End If
            End Set
        End Property

        Private _Coloni As String = String.Empty
        Public Property Coloni() As String
            Get
                Return _Coloni
            End Get
            Set(value As String)
                ' Follows the same pattern as Direcc with a 50-character cap, which Ciudad, Estado
                ' and Pais share.
                If Not String.IsNullOrEmpty(value) Then
                    _Coloni = Mid(value.Trim().ToUpper(), 1, 50)
                End If
            End Set
        End Property

        Private _Ciudad As String = String.Empty
        Public Property Ciudad() As String
            Get
                Return _Ciudad
            End Get
            Set(value As String)
                If Not String.IsNullOrEmpty(value) Then
                    _Ciudad = Mid(value.Trim().ToUpper(), 1, 50)
                End If
            End Set
        End Property

        Private _Estado As String = String.Empty
        Public Property Estado() As String
            Get
                Return _Estado
            End Get
            Set(value As String)
                If Not String.IsNullOrEmpty(value) Then
                    _Estado = Mid(value.Trim().ToUpper(), 1, 50)
                End If
            End Set
        End Property

        Private _Pais As String = String.Empty
        Public Property Pais() As String
            Get
                Return _Pais
            End Get
            Set(value As String)
                If Not String.IsNullOrEmpty(value) Then
                    _Pais = Mid(value.Trim().ToUpper(), 1, 50)
                End If
            End Set
        End Property

        Private _CodPos As String = String.Empty
        Public Property CodPos() As String
            Get
                Return _CodPos
            End Get
            Set(value As String)
                ' The cap of 10 applies after trimming, so "  12345-67890 " (11 characters once
                ' trimmed) is stored as "12345-6789".
                If Not String.IsNullOrEmpty(value) Then
                    _CodPos = Mid(value.Trim().ToUpper(), 1, 10)
                End If
            End Set
        End Property

        Private _Telefo As String = String.Empty
        Public Property Telefo() As String
            Get
                Return _Telefo
            End Get
            Set(value As String)
                ' Telefo, Fax, RFC, FolCed, TelC1 to TelC3 and ExtC1 to ExtC3 all cap at 20
                ' characters. Uppercasing leaves digits unchanged.
                If Not String.IsNullOrEmpty(value) Then
                    _Telefo = Mid(value.Trim().ToUpper(), 1, 20)
                End If
            End Set
        End Property

        Private _Fax As String = String.Empty
        Public Property Fax() As String
            Get
                Return _Fax
            End Get
            Set(value As String)
                If Not String.IsNullOrEmpty(value) Then
                    _Fax = Mid(value.Trim().ToUpper(), 1, 20)
                End If
            End Set
        End Property

        Private _Email As String = String.Empty
        Public Property Email() As String
            Get
                Return _Email
            End Get
            Set(value As String)
                ' Email is uppercased like every other field, so the stored address can differ in
                ' case from the input. It is cut at 100 characters and its format is not checked.
                If Not String.IsNullOrEmpty(value) Then
                    _Email = Mid(value.Trim().ToUpper(), 1, 100)
                End If
            End Set
        End Property

        Private _RFC As String = String.Empty
        Public Property RFC() As String
            Get
                Return _RFC
            End Get
            Set(value As String)
                If Not String.IsNullOrEmpty(value) Then
                    _RFC = Mid(value.Trim().ToUpper(), 1, 20)
                End If
            End Set
        End Property

        Private _RazonS As String = String.Empty
        Public Property RazonS() As String
            Get
                Return _RazonS
            End Get
            Set(value As String)
                ' RazonS has the largest cap in the class, at 200 characters.
                If Not String.IsNullOrEmpty(value) Then
                    _RazonS = Mid(value.Trim().ToUpper(), 1, 200)
                End If
            End Set
        End Property

        Private _Conta1 As String = String.Empty
        Public Property Conta1() As String
            Get
                Return _Conta1
            End Get
            Set(value As String)
                ' Conta1 to Conta3, PuesC1 to PuesC3 and Email1 to Email3 all repeat the
                ' 100-character pattern. Each is set independently, and nothing ties the numbered
                ' fields to one another.
                If Not String.IsNullOrEmpty(value) Then
                    _Conta1 = Mid(value.Trim().ToUpper(), 1, 100)
                End If
            End Set
        End Property

        Private _Conta2 As String = String.Empty
        Public Property Conta2() As String
            Get
                Return _Conta2
            End Get
            Set(value As String)
                If Not String.IsNullOrEmpty(value) Then
                    _Conta2 = Mid(value.Trim().ToUpper(), 1, 100)
                End If
            End Set
        End Property

        Private _Conta3 As String = String.Empty
        Public Property Conta3() As String
            Get
                Return _Conta3
            End Get
            Set(value As String)
                If Not String.IsNullOrEmpty(value) Then
                    _Conta3 = Mid(value.Trim().ToUpper(), 1, 100)
                End If
            End Set
        End Property

        Private _PuesC1 As String = String.Empty
        Public Property PuesC1() As String
            Get
                Return _PuesC1
            End Get
            Set(value As String)
                If Not String.IsNullOrEmpty(value) Then
                    _PuesC1 = Mid(value.Trim().ToUpper(), 1, 100)
                End If
            End Set
        End Property

        Private _PuesC2 As String = String.Empty
        Public Property PuesC2() As String
            Get
                Return _PuesC2
            End Get
            Set(value As String)
                If Not String.IsNullOrEmpty(value) Then
                    _PuesC2 = Mid(value.Trim().ToUpper(), 1, 100)
                End If
            End Set
        End Property

        Private _PuesC3 As String = String.Empty
        Public Property PuesC3() As String
            Get
                Return _PuesC3
            End Get
            Set(value As String)
                If Not String.IsNullOrEmpty(value) Then
                    _PuesC3 = Mid(value.Trim().ToUpper(), 1, 100)
                End If
            End Set
        End Property

        Private _Email1 As String = String.Empty
        Public Property Email1() As String
            Get
                Return _Email1
            End Get
            Set(value As String)
                If Not String.IsNullOrEmpty(value) Then
                    _Email1 = Mid(value.Trim().ToUpper(), 1, 100)
                End If
            End Set
        End Property

        Private _Email2 As String = String.Empty
        Public Property Email2() As String
            Get
                Return _Email2
            End Get
            Set(value As String)
                If Not String.IsNullOrEmpty(value) Then
                    _Email2 = Mid(value.Trim().ToUpper(), 1, 100)
                End If
            End Set
        End Property

        Private _Email3 As String = String.Empty
        Public Property Email3() As String
            Get
                Return _Email3
            End Get
            Set(value As String)
                If Not String.IsNullOrEmpty(value) Then
                    _Email3 = Mid(value.Trim().ToUpper(), 1, 100)
                End If
            End Set
        End Property

        Private _TelC1 As String = String.Empty
        Public Property TelC1() As String
            Get
                Return _TelC1
            End Get
            Set(value As String)
                If Not String.IsNullOrEmpty(value) Then
                    _TelC1 = Mid(value.Trim().ToUpper(), 1, 20)
                End If
            End Set
        End Property

        Private _TelC2 As String = String.Empty
        Public Property TelC2() As String
            Get
                Return _TelC2
            End Get
            Set(value As String)
                If Not String.IsNullOrEmpty(value) Then
                    _TelC2 = Mid(value.Trim().ToUpper(), 1, 20)
                End If
            End Set
        End Property

        Private _TelC3 As String = String.Empty
        Public Property TelC3() As String
            Get
                Return _TelC3
            End Get
            Set(value As String)
                If Not String.IsNullOrEmpty(value) Then
                    _TelC3 = Mid(value.Trim().ToUpper(), 1, 20)
                End If
            End Set
        End Property

        Private _ExtC1 As String = String.Empty
        Public Property ExtC1() As String
            Get
                Return _ExtC1
            End Get
            Set(value As String)
                If Not String.IsNullOrEmpty(value) Then
                    _ExtC1 = Mid(value.Trim().ToUpper(), 1, 20)
                End If
            End Set
        End Property

        Private _ExtC2 As String = String.Empty
        Public Property ExtC2() As String
            Get
                Return _ExtC2
            End Get
            Set(value As String)
                If Not String.IsNullOrEmpty(value) Then
                    _ExtC2 = Mid(value.Trim().ToUpper(), 1, 20)
                End If
            End Set
        End Property

        Private _ExtC3 As String = String.Empty
        Public Property ExtC3() As String
            Get
                Return _ExtC3
            End Get
            Set(value As String)
                If Not String.IsNullOrEmpty(value) Then
                    _ExtC3 = Mid(value.Trim().ToUpper(), 1, 20)
                End If
            End Set
        End Property

        Private _CvSeme As String = String.Empty
        Public Property CvSeme() As String
            Get
                Return _CvSeme
            End Get
            Set(value As String)
                If Not String.IsNullOrEmpty(value) Then
                    ' CvSeme keeps at most 4 characters, so "abcde" is stored as "ABCD". Otro19
                    ' and Otro20 use the same 4-character cap.
                    _CvSeme = Mid(value.Trim().ToUpper(), 1, 4)
                End If
            End Set
        End Property

        Private _FolCed As String = String.Empty
        Public Property FolCed() As String
            Get
                Return _FolCed
            End Get
            Set(value As String)
                If Not String.IsNullOrEmpty(value) Then
                    _FolCed = Mid(value.Trim().ToUpper(), 1, 20)
                End If
            End Set
        End Property

        ''' <summary>
        ''' OriEmp defaults to 1 rather than 0 and, as an Integer auto-property, accepts any value.
        ''' </summary>
        Public Property OriEmp() As Integer = 1

        Private _Otro19 As String = String.Empty
        Public Property Otro19() As String
            Get
                Return _Otro19
            End Get
            Set(value As String)
                If Not String.IsNullOrEmpty(value) Then
                    _Otro19 = Mid(value.Trim().ToUpper(), 1, 4)
                End If
            End Set
        End Property

        Private _Otro20 As String = String.Empty
        Public Property Otro20() As String
            Get
                Return _Otro20
            End Get
            Set(value As String)
                If Not String.IsNullOrEmpty(value) Then
                    _Otro20 = Mid(value.Trim().ToUpper(), 1, 4)
                End If
            End Set
        End Property

#End Region

#Region "Constructor"

        ''' <summary>
        ''' The constructor adds nothing beyond the field defaults and validates no property, so
        ''' CveCia and NomCia stay empty until they are assigned.
        ''' </summary>
        Public Sub New()
        End Sub

#End Region

    End Class

    ''' <summary>
    ''' A plain holder with no column-name constants. Id and CompanyId are Long while HotelId is
    ''' Integer. CompanyCode starts as Nothing because, unlike the other string properties in this
    ''' file, it has no String.Empty default.
    ''' </summary>
    Public Class CLS_HotelCompanyRelationInfo
        Public Property Id() As Long
        Public Property CompanyId() As Long
        Public Property HotelId() As Integer
        Public Property CompanyCode() As String


    End Class

End Namespace
