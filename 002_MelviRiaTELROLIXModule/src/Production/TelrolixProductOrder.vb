' Plain data holders for a customer order and for an internal order that refers back to it through
' OrderID. Both classes use -1 in their ID fields to mean not yet loaded, and IsInitialized
' reports whether those IDs have been set. A new CustomerOrder starts in the Suspend status.
Imports System.Data.Common
Imports MelviRia.Database
Imports MelviRia.TELROLIXModule.DbTableModel.Production


Namespace Production

    Public Class CustomerOrder

        ''' <summary>
        ''' 订单ID
        ''' </summary>
        Public OrderID As Integer = -1

        ''' <summary>
        ''' 订单序列号
        ''' </summary>
        Public OrderNo As String

        ''' <summary>
        ''' 订单状态
        ''' </summary>
        Public OrderStatus As OrderStatusEnum = OrderStatusEnum.Suspend

        ''' <summary>
        ''' 订单产品数量
        ''' </summary>
        Public OrderCount As Integer

        ''' <summary>
        ''' 产品ID
        ''' </summary>
        Public ProductID As Integer

        ''' <summary>
        ''' 客户ID
        ''' </summary>
        Public CompanyID As Integer

        ''' <summary>
        ''' 交付日期
        ''' </summary>
        Public DeliveryTime As DateTime

        ''' <summary>
        ''' 创建时间
        ''' </summary>
        Public CreateTime As DateTime

        ''' <summary>
        ''' 单位成本价
        ''' </summary>
        Public CostPrice As Double

        ''' <summary>
        ''' 单位交易价
        ''' </summary>
        Public TransactPrice As Double

        Public Function IsInitialized() As Boolean
            ' Only OrderID is tested here, so the other fields may still hold their defaults.
            If (OrderID = -1) Then
                Return False
            End If
            Return True
        End Function


    End Class

    Public Class InternalOrder
        Public ID As Integer = -1

        Public OrderID As Integer = -1

        Public InternalNo As String

        Public CreateTime As DateTime

        ''' <summary>
        ''' 目标产量
        ''' </summary>
        Public ObjectiveYield As Integer

        ''' <summary>
        ''' 目标总产量
        ''' </summary>
        Public ObjectiveYieldTotal As Integer

        ''' <summary>
        ''' Both IDs must be set, so an internal order that has its own ID but no parent customer
        ''' order still counts as uninitialized.
        ''' </summary>
        Public Function IsInitialized() As Boolean
            If (ID = -1) Then
                Return False
            End If
            If (OrderID = -1) Then
                Return False
            End If
            Return True
        End Function

    End Class

End Namespace
