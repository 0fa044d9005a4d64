Namespace Database.Base
''' <summary>
''' 事件类型
''' </summary>
Public Enum TriggerEvent
    [Delete] = 0
    [Update] = 1
    [Insert] = 2
End Enum
''' <summary>
''' 指定触发器是在事件 BEFORE 还是 AFTER 执行
''' </summary>
Public Enum TriggerType
    ''' <summary>
    ''' After is 0, so an unset TriggerType defaults to AFTER.
    ''' </summary>
    After = 0
    Before = 1
End Enum
End Namespace
