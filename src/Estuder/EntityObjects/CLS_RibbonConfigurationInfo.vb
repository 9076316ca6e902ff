' Holds one ribbon configuration entry as plain properties, with the nested FieldName class giving
' a field-name string for each property. Each string equals its property name except for
' Descripcion, whose constant is named and valued Description.
Imports System
Imports System.CodeDom.Compiler

Namespace Estuder.EntityObjects
Public Class CLS_RibbonConfigurationInfo
    'Propiedades
    Public Property Id As Integer
    Public Property ParentId As Integer
    Public Property Descripcion As String
    Public Property MenuOptionId As Integer
    Public Property Order As Integer
    Public Property ItemType As Integer
    Public Property ProgramCode As String


    ''' <summary>
    ''' Holds only constants, and is nested so callers write names such as
    ''' CLS_RibbonConfigurationInfo.FieldName.Order.
    ''' </summary>
    Public Class FieldName
        Public Const Id As String = "Id"
        Public Const ParentId As String = "ParentId"
        Public Const Description As String = "Description"
        Public Const MenuOptionId As String = "MenuOptionId"
        Public Const Order As String = "Order"
        Public Const ItemType As String = "ItemType"
        Public Const ProgramCode As String = "ProgramCode"
    End Class
End Class

End Namespace
