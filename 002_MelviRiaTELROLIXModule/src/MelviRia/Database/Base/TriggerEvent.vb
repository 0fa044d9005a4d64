' Two enums: the event a trigger fires on (delete, update, insert), and whether it fires after or
' before.
Imports MelviRia.TELROLIXModule
Namespace Global.MelviRia.Database.Base
Public Enum TriggerEvent
                Delete
                Update
                Insert
            End Enum

            Public Enum TriggerType
                After
                Before
            End Enum
End Namespace
