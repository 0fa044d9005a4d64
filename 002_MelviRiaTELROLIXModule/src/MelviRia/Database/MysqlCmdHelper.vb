Imports System.Text
Namespace Global.MelviRia.Database

''' <summary>
''' Mysql命令构建帮助类
''' </summary>
Public Class MysqlCmdHelper
    Inherits DbCmdHelper

    ''' <summary>
    ''' MySQL quotes identifiers with a backtick on both sides.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        FiledSuffix = "`"c
        FiledPrefix = "`"c
    End Sub

    ''' <summary>
    ''' MySQL reads a backslash in a string literal as an escape, so it is doubled too.
    ''' </summary>
    Protected Overrides Function ValueText(ByVal value As String) As String
        Return MyBase.ValueText(value?.Replace("\", "\\"))
    End Function

End Class

''' <summary>
''' Describes one MySQL column, turned into a column definition by ToAddColString.
''' </summary>
Public Class MysqlDataParam
    ''' <summary>
    ''' 数据类型
    ''' </summary>
    Public Enum DataTypeEnum

        '数值类型  
        Tinyint         'Tinyint 1Byte ( -128，127 )(0，255)     小整数值  
        Smallint        'Smallint 2Bytes ( -32 768，32 767 )(0，65 535)      大整数值  
        Mediumint       'Mediumint 3Bytes ( - 8388608 ，8388607 )(0，16777215) 大整数值  
        Int             'Int 4Bytes ( - 2147483648，2147483647 )(0，4294967295) 大整数值  
        [Integer]       'Integer 4Bytes ( - 2147483648，2147483647 )(0，4294967295) 大整数值  
        Bigint          'Bigint 8Bytes (- 9223372036854775808，9223372036854775807) (0，18446744073709551615)   极大整数值  
        Float           'Float 4Bytes ( - 3.402823466E + 38，- 1.175494351E - 38)， ( 0 )，(1.175494351E - 38，3.402823466E + 38 ) 单精度  
        [Double]        'Double 8Bytes (- 1.7976931348623157E + 308，- 2.2250738585072014E - 308)(0)(2.2250738585072014E - 308，1.7976931348623157E + 308) 双精度  
        [Decimal]       'Decimal  M+2 Bytes
        '日期类型
        [Date]          'Date 3bytes  YYYY-MM-DD             3个字节的年月日 1000-01-01/9999-12-31
        Time            'Time 3bytes  HH:MM:SS               3个字节的时分秒 -838:59:59/838:59:59
        Year            'Year 1bytes  YYYY                   4位年份 1901/2155
        Datetime        'Datetime 8bytes YYYY-MM-DD HH:MM:SS 8个字节的年月日时分秒 1000-01-01 00:00:00 /9999-12-31 23:59:59 
        Timestamp       'Timestamp 4bytes  YYYYMMDDHHMMSS     4个字节 时间戳 1970-01-01/2037

        '字符串类型
        [Char]          'Char 0-255bytes Char(n)定长 n的范围 0至255
        Varchar         'Varchar 0-255bytes Varchar(n)变长，其中 1至65535
        Tinyblob        'Tinyblob 0-255bytes  不超过255个字符的二进制数据
        Tinytext        'Tinytext 0-255bytes 短文本字符串
        Blob            'Blob 0-65 535byte    二进制形式的长文本数据
        Text            'Text 0-65 535byte    长文本数据
        Mediumblob      'Mediumblob 0-16 777 215byte 二进制形式的中等长度文本数据
        Mediumtext      'Mediumtext 0-16 777 215byte  中等长度文本数据
        Longblob        'Longblob  0-4 294 967 295 byte 二进制形式的极大文本数据
        Longtext        'Longtext 0-4 294 967 295 byte  极大文本数据
    End Enum

    ''' <summary>
    ''' 列名
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    Public Property ColumnName As String
    ''' <summary>
    ''' 值
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    Public Property Value As String
    ''' <summary>
    ''' 默认值
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    Public Property DefaultValue As String
    ''' <summary>
    ''' 数据类型
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    Public Property DataType As DataTypeEnum
    ''' <summary>
    ''' 数据类型长度
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    Public Property DataTypeLength As Integer
    ''' <summary>
    ''' 是否无符号
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    Public Property IsUnsigned As Boolean
    ''' <summary>
    ''' 可否为空
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    Public Property IsNull As Boolean = True
    ''' <summary>
    ''' 是自增列
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    Public Property IsAutoIncrement As Boolean
    ''' <summary>
    ''' 是主键列
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    Public Property IsPrimaryKey As Boolean

    ''' <summary>
    ''' Example: ColumnName "id", DataType Int, IsUnsigned, IsAutoIncrement, IsNull False,
    ''' IsPrimaryKey gives "`id` Int Unsigned AUTO_INCREMENT Not Null PRIMARY KEY".
    ''' </summary>
    Public Function ToAddColString() As String
        Dim builder As New StringBuilder
        builder.Append(String.Format("`{0}`", ColumnName))
        Select Case DataType
            Case DataTypeEnum.Int
                ' The enum member name is written as the type, e.g. "Int"; IsUnsigned and
                ' IsAutoIncrement are honoured only in this Int case.
                builder.Append(String.Format(" {0}", DataType))
                If IsUnsigned Then builder.Append(" Unsigned")
                If IsAutoIncrement Then builder.Append(" AUTO_INCREMENT")
            Case DataTypeEnum.[Char], DataTypeEnum.Varchar
                ' Example: Varchar with length 32 gives " Varchar(32) "; the trailing space leaves
                ' two spaces before the null clause.
                builder.Append(String.Format(" {0}({1}) ", DataType, DataTypeLength))
            Case Else
                builder.Append(String.Format(" {0}", DataType))
        End Select
        ' IsNull True writes "Default Null", which sets the default as well as allowing null.
        builder.Append(IIf(IsNull, " Default Null", " Not Null"))
        If IsPrimaryKey Then builder.Append(" PRIMARY KEY")
        Return builder.ToString()
    End Function

End Class
End Namespace
