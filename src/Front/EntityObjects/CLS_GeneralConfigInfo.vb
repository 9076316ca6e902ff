Namespace Front.EntityObjects

    ''' <summary>
    ''' Holds one record of the iFrontGeneralConfig book. Each property stores the id of the book
    ''' that holds another table, and each Field_ constant names its column. Every column name
    ''' matches its property name except Id, which is stored in num_doc, so a lookup by property
    ''' name will not find it.
    ''' </summary>
    Public Class CLS_GeneralConfigInfo

        ''' <summary>
        ''' Book name of general configuration.
        ''' </summary>
        Public Const BookName As String = "iFrontGeneralConfig"


        ''' <summary>
        ''' Id field name
        ''' </summary>
        Public Const Field_Id As String = "num_doc"

        ''' <summary>
        ''' Tab_EstBookId field name
        ''' </summary>
        Public Const Field_Tab_EstBookId As String = "Tab_EstBookId"

        ''' <summary>
        ''' Tabcia73BookId field name
        ''' </summary>
        Public Const Field_Tabcia73BookId As String = "Tabcia73BookId"

        ''' <summary>
        ''' Db_DatosBookId field name
        ''' </summary>
        Public Const Field_Db_DatosBookId As String = "Db_DatosBookId"

        ''' <summary>
        ''' Db_CapctBookId field name
        ''' </summary>
        Public Const Field_Db_CapctBookId As String = "Db_CapctBookId"

        ''' <summary>
        ''' Tab_tcBookId field name
        ''' </summary>
        Public Const Field_Tab_tcBookId As String = "Tab_tcBookId"

        ''' <summary>
        ''' Tab_htBookId field name
        ''' </summary>
        Public Const Field_Tab_htBookId As String = "Tab_htBookId"

        ''' <summary>
        ''' TabConfBookId field name
        ''' </summary>
        Public Const Field_TabConfBookId As String = "TabConfBookId"

        ''' <summary>
        ''' FR240010BookId field name
        ''' </summary>
        Public Const Field_FR240010BookId As String = "FR240010BookId"

        ''' <summary>
        ''' Id of CLS_GeneralConfigInfo
        ''' </summary>
        Public Property Id As Integer

        ''' <summary>
        ''' Book id of Tab_Est
        ''' </summary>
        Public Property Tab_EstBookId As Integer

        ''' <summary>
        ''' Book id of Tabcia73
        ''' </summary>
        Public Property Tabcia73BookId As Integer

        ''' <summary>
        ''' Book id of Db_Datos
        ''' </summary>
        Public Property Db_DatosBookId As Integer

        ''' <summary>
        ''' Book id of Db_Capct
        ''' </summary>
        Public Property Db_CapctBookId As Integer

        ''' <summary>
        ''' Book id of Tab_tc
        ''' </summary>
        Public Property Tab_tcBookId As Integer

        ''' <summary>
        ''' Book id of Tab_ht
        ''' </summary>
        Public Property Tab_htBookId As Integer

        ''' <summary>
        ''' Book id of TabConf
        ''' </summary>
        Public Property TabConfBookId As Integer

        ''' <summary>
        ''' Book id of FR240010
        ''' </summary>
        Public Property FR240010BookId As Integer


    End Class
End Namespace
