' Builds a FlexCell grid that lists a project's process stations, one row per station under a
' header row. ColNameEnum fixes both the column order and the header text. Its last member, Max,
' is not a column: it only sets the count, so Max = 8 gives columns 0 to 7. Calling
' InitTestStationGrid with no project leaves only the styled header row.
Imports System.Data.Common
Imports FlexCell
Imports MySql.Data.MySqlClient
Imports MelviRia.TELROLIXModule.Station

Namespace Project
Public Class ProjectStationGrid
    Public Enum ColNameEnum
        Sn
        Name
        Type
        Preview
        Description
        DevType
        DevApp
        PacketName
        Max
    End Enum

    ''' <summary>
    ''' Resets the grid, styles it and sets up the columns, then fills rows from userProject when it
    ''' is given. Redraw is switched off for the whole rebuild and is only switched back on at the
    ''' end.
    ''' </summary>
    Public Shared Sub InitTestStationGrid(grd As Grid, Optional userProject As ProjectInfo = Nothing)
        With grd
            .AutoRedraw = False
            .NewFile()
            ' 初始化控件
            .Images.Clear()
            ' 外观参数
            .Rows = 1
            .Cols = ColNameEnum.Max
            .DisplayRowNumber = True
            .ExtendLastCol = True
            .MultiSelect = False

            .BackColorFixed = Color.FromArgb(255, 227, 228, 225)
            .BackColorFixedSel = Color.FromArgb(255, 201, 226, 244)
            .BackColorBkg = Color.FromArgb(255, 248, 232, 226)
            .BackColor1 = Color.FromArgb(255, 225, 246, 236)
            .BackColor2 = Color.FromArgb(255, 247, 247, 228)
            .BorderStyle = FlexCell.BorderStyleEnum.None
            .GridColor = Color.FromArgb(255, 148, 190, 231)
            .DefaultRowHeight = 40
            .DefaultFont = New Font("微软雅黑", 12)
            ' The range is row 0 from column 0 to Cols - 1, so only the header row gets the
            ' smaller font.
            .Range(0, 0, 0, .Cols - 1).Font = New Font("幼圆", 10)
            ' 设置编辑类型
            .Column(ColNameEnum.Type).CellType = CellTypeEnum.ComboBox
            ' The combo items are the names of StationTypeEnum. StationType.ToString() below
            ' writes the same names, so loaded values match an item.
            .ComboBox(ColNameEnum.Type).Items.AddRange([Enum].GetNames(GetType(ProcessStation.StationTypeEnum)))
            .Column(ColNameEnum.PacketName).CellType = CellTypeEnum.Button
            .Column(ColNameEnum.Description).Width = 240
            ' 标题
            For i = 0 To CInt(ColNameEnum.Max) - 1
                ' Header texts are the enum member names, so column 0 reads "Sn" and column 7
                ' reads "PacketName".
                .Cell(0, i).Text = [Enum].GetName(GetType(ProjectStationGrid.ColNameEnum), i)
            Next
            ' 写入用例信息
            If userProject IsNot Nothing Then
                Dim rowIndex = 1
                For Each station As ProcessStation In userProject.Station
                    ' Row 0 is the header and Rows starts at 1, so every station after the first
                    ' appends a row. Station 1 goes to row 1, which AddItem creates.
                    If rowIndex > .Rows - 1 Then
                        .AddItem("", True)
                    End If
                    .Cell(rowIndex, ColNameEnum.Name).Text = station.Name
                    .Cell(rowIndex, ColNameEnum.Type).Text = station.StationType.ToString()

                    .Cell(rowIndex, ColNameEnum.Description).Text = station.Description
                    ' Packet must not be Nothing here, or reading FileName throws and the grid
                    ' stays unrefreshed.
                    .Cell(rowIndex, ColNameEnum.PacketName).Text = station.Packet.FileName

                    .Cell(rowIndex, ColNameEnum.DevType).Text = station.DevType
                    .Cell(rowIndex, ColNameEnum.DevApp).Text = station.DevApp
                    ' 缩略图
                    If station.PreViewImage IsNot Nothing Then
                        ' The key is the image count before the add, so keys run "0", "1", "2" and
                        ' so on. They stay unique because Images was cleared at the start.
                        Dim tmpImgkey = .Images.Count().ToString
                        .Images.Add(station.PreViewImage, tmpImgkey)
                        .Cell(rowIndex, ColNameEnum.Preview).SetImage(tmpImgkey)
                    End If
                    rowIndex += 1
                Next
            End If
            ' 刷新显示
            .AutoRedraw = True
            .Refresh()
        End With
    End Sub
End Class
End Namespace
