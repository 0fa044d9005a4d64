' Defines the storage layout of a command table: its name, its column names, and a builder for the
' SQL that creates it. Column names come from the enum members' names through String.Format, so
' renaming a member renames its column in the generated statement. Each row holds an
' auto-increment ID, type, name, description and parameter count, followed by six fixed groups of
' five parameter columns. Only CreateTableString produces output; the other members are constants
' that callers read.
Imports System.Text

Namespace DbTableModel.Manage
    ''' <summary>
    ''' 测试命令库，行代表命令ID，列代表命令型号，值代表具体命令执行串，
    ''' 客户端获取所有命令ID和对应的命记，生成一个测试命令字典。在测试过程中通过其中key读取命令
    ''' 一行必须为一条命令，所以用列表示命令是由于扩展，如果用行表示，一台设备只能有一种命令，不能同时兼容多种设备
    ''' </summary>
    Public Class TelrolixCmdListTable

        ''' <summary>
        ''' Shared and read-only, so every caller sees the same name, and it is the name embedded in
        ''' the CREATE statement below.
        ''' </summary>
        Public Shared ReadOnly Property TableName As String = "TBL_TELROLIX_Manage_TelrolixCmdList"

        ''' <summary>
        ''' Member names double as column identifiers, so they must stay valid unquoted-safe SQL
        ''' names. Member order matches the column order CreateTableString emits.
        ''' </summary>
        Public Enum ColNamesEnum
            CmdID
            CmdType
            CmdName
            CmdDesc
            ''' <summary>
            ''' Stored as an int defaulting to 0, but nothing here ties it to how many of the six
            ''' parameter groups below are filled.
            ''' </summary>
            ParamCount

            ''' <summary>
            ''' Each group repeats the same five fields. Lower and upper bounds are varchar like the
            ''' others, so any numeric limit is stored and compared as text unless the reader
            ''' converts it.
            ''' </summary>
            ParamDesc1
            ParamType1
            ParamLower1
            ParamUpper1
            ParamValue1

            ParamDesc2
            ParamType2
            ParamLower2
            ParamUpper2
            ParamValue2

            ParamDesc3
            ParamType3
            ParamLower3
            ParamUpper3
            ParamValue3

            ParamDesc4
            ParamType4
            ParamLower4
            ParamUpper4
            ParamValue4

            ParamDesc5
            ParamType5
            ParamLower5
            ParamUpper5
            ParamValue5

            ParamDesc6
            ParamType6
            ParamLower6
            ParamUpper6
            ParamValue6
        End Enum

        ''' <summary>
        ''' Builds one MySQL-style statement (backtick-quoted identifiers, int(11), AUTO_INCREMENT).
        ''' IF NOT EXISTS makes repeated calls harmless, but an existing table with different
        ''' columns is left as it is.
        ''' </summary>
        Public Shared Function CreateTableString() As String
            Dim sb As StringBuilder = New StringBuilder()
            sb.Append(String.Format("Create Table If Not Exists `{0}`", TableName))
            'create table
            sb.Append(" (")
            ' AUTO_INCREMENT needs this column to be a key, which the PRIMARY KEY clause at the
            ' end provides.
            sb.Append(String.Format("`{0}` int(11) NOT NULL AUTO_INCREMENT,", ColNamesEnum.CmdID))
            sb.Append(String.Format("`{0}` varchar(254) NOT NULL,", ColNamesEnum.CmdType))
            sb.Append(String.Format("`{0}` varchar(254) NOT NULL,", ColNamesEnum.CmdName))
            sb.Append(String.Format("`{0}` varchar(254) DEFAULT NULL,", ColNamesEnum.CmdDesc))
            sb.Append(String.Format("`{0}` int(11) NOT NULL DEFAULT 0,", ColNamesEnum.ParamCount))
            sb.Append(String.Format("`{0}` varchar(254) DEFAULT NULL,", ColNamesEnum.ParamDesc1))
            sb.Append(String.Format("`{0}` varchar(254) DEFAULT NULL,", ColNamesEnum.ParamType1))
            sb.Append(String.Format("`{0}` varchar(254) DEFAULT NULL,", ColNamesEnum.ParamLower1))
            sb.Append(String.Format("`{0}` varchar(254) DEFAULT NULL,", ColNamesEnum.ParamUpper1))
            sb.Append(String.Format("`{0}` varchar(254) DEFAULT NULL,", ColNamesEnum.ParamValue1))
            sb.Append(String.Format("`{0}` varchar(254) DEFAULT NULL,", ColNamesEnum.ParamDesc2))
            sb.Append(String.Format("`{0}` varchar(254) DEFAULT NULL,", ColNamesEnum.ParamType2))
            sb.Append(String.Format("`{0}` varchar(254) DEFAULT NULL,", ColNamesEnum.ParamLower2))
            sb.Append(String.Format("`{0}` varchar(254) DEFAULT NULL,", ColNamesEnum.ParamUpper2))
            sb.Append(String.Format("`{0}` varchar(254) DEFAULT NULL,", ColNamesEnum.ParamValue2))
            sb.Append(String.Format("`{0}` varchar(254) DEFAULT NULL,", ColNamesEnum.ParamDesc3))
            sb.Append(String.Format("`{0}` varchar(254) DEFAULT NULL,", ColNamesEnum.ParamType3))
            sb.Append(String.Format("`{0}` varchar(254) DEFAULT NULL,", ColNamesEnum.ParamLower3))
            sb.Append(String.Format("`{0}` varchar(254) DEFAULT NULL,", ColNamesEnum.ParamUpper3))
            sb.Append(String.Format("`{0}` varchar(254) DEFAULT NULL,", ColNamesEnum.ParamValue3))
            sb.Append(String.Format("`{0}` varchar(254) DEFAULT NULL,", ColNamesEnum.ParamDesc4))
            sb.Append(String.Format("`{0}` varchar(254) DEFAULT NULL,", ColNamesEnum.ParamType4))
            sb.Append(String.Format("`{0}` varchar(254) DEFAULT NULL,", ColNamesEnum.ParamLower4))
            sb.Append(String.Format("`{0}` varchar(254) DEFAULT NULL,", ColNamesEnum.ParamUpper4))
            sb.Append(String.Format("`{0}` varchar(254) DEFAULT NULL,", ColNamesEnum.ParamValue4))
            sb.Append(String.Format("`{0}` varchar(254) DEFAULT NULL,", ColNamesEnum.ParamDesc5))
            sb.Append(String.Format("`{0}` varchar(254) DEFAULT NULL,", ColNamesEnum.ParamType5))
            sb.Append(String.Format("`{0}` varchar(254) DEFAULT NULL,", ColNamesEnum.ParamLower5))
            sb.Append(String.Format("`{0}` varchar(254) DEFAULT NULL,", ColNamesEnum.ParamUpper5))
            sb.Append(String.Format("`{0}` varchar(254) DEFAULT NULL,", ColNamesEnum.ParamValue5))
            sb.Append(String.Format("`{0}` varchar(254) DEFAULT NULL,", ColNamesEnum.ParamDesc6))
            sb.Append(String.Format("`{0}` varchar(254) DEFAULT NULL,", ColNamesEnum.ParamType6))
            sb.Append(String.Format("`{0}` varchar(254) DEFAULT NULL,", ColNamesEnum.ParamLower6))
            sb.Append(String.Format("`{0}` varchar(254) DEFAULT NULL,", ColNamesEnum.ParamUpper6))
            ' The trailing comma is required because the PRIMARY KEY clause follows as the last
            ' item in the column list.
            sb.Append(String.Format("`{0}` varchar(254) DEFAULT NULL,", ColNamesEnum.ParamValue6))
            sb.Append(String.Format("PRIMARY KEY (`{0}`)", ColNamesEnum.CmdID))
            sb.Append(" );")
            Return sb.ToString()
        End Function
    End Class

End Namespace
