' Carries one item of a task list as plain properties, and its nested FieldName class supplies the
' field-name string for each property; most of these strings differ from the property names.
Imports System
Imports System.CodeDom.Compiler

Namespace Estuder.EntityObjects


Public Class CLS_TaskItemInfo
    Public Property TaskListId As Integer
    Public Property ItemId As Integer
    ''' <summary>
    ''' Text properties start as String.Empty, so a new instance holds no Nothing strings until one
    ''' is assigned.
    ''' </summary>
    Public Property ItemDescription As String = String.Empty
    Public Property ItemTypeId As Integer
    Public Property ItemParam As String = String.Empty
    
    Public Property ItemOrder As Integer
    Public Property NextItemSucc As Integer
    Public Property NextItemFail As Integer
    Public Property EnabledStatus As Integer
    Public Property ExecutionStatus As Integer
    
    ''' <summary>
    ''' Today gives the current date with the time at midnight, so a new item holds that date rather
    ''' than the moment it was created.
    ''' </summary>
    Public Property LastExecution As DateTime = Today()
    Public Property InputVariables As String = String.Empty
    Public Property OutputVariables As String = String.Empty

    Public Class FieldName
        Public Const TaskListId As String = "TaskList_Id"
        Public Const ItemId As String = "Item_Id"
        Public Const ItemDescription As String = "Item_Desc"
        Public Const ItemTypeId As String = "ItemTypeId"
        Public Const ItemParam As String = "ItemParam"
        Public Const ItemOrder As String = "Item_Order"
        Public Const NextItemSucc As String = "Next_Item_Succ"
        Public Const NextItemFail As String = "Next_Item_Fail"
        Public Const EnabledStatus As String = "EnabledStatus"
        ''' <summary>
        ''' Pairs with the ExecutionStatus property, although the constant's name differs from it.
        ''' </summary>
        Public Const RunStatus As String = "Run_Status"
        ''' <summary>
        ''' InputVariables is stored under Pre_Proc and OutputVariables under Post_Proc.
        ''' </summary>
        Public Const InputVariables As String = "Pre_Proc"
        Public Const OutputVariables As String = "Post_Proc"
        Public Const LastExecution As String = "Last_Run"
    End Class
End Class
End Namespace
