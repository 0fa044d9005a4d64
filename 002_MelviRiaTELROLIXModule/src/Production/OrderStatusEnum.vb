' Order lifecycle statuses. The forward steps are numbered 1 through 7 in order, and Cancel (-1)
' and Suspend (-2) are negative. Each member carries a Description attribute that holds its
' display text.
Imports System.ComponentModel
Imports System.Windows.Forms
Namespace Production
Public Enum OrderStatusEnum
            <Description("已下单待转M/O")>
            PlaceOrder = 1
            <Description("已转M/O待制条码")>
            MOrder
            <Description("已制SN待制计划")>
            SnRules
            <Description("已制计划待生产")>
            ProductionPlan
            <Description("生产中")>
            InProduction
            <Description("完成生产")>
            CompleteProduction
            <Description("已完成")>
            Completed
            <Description("取消")>
            Cancel = -1
            <Description("暂停中")>
            Suspend = -2
        End Enum
End Namespace
