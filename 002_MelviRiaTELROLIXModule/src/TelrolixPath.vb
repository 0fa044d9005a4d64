''' <summary>
''' Builds every application path by joining names with backslashes under SystemDirPath, which
''' defaults to the startup folder and relocates the whole tree if changed before use. Enum member
''' names double as folder names, so renaming a member renames its folder. CheckDirectory creates
''' Log, License, Setting and Temp, then ProjectDesign, StationDesign and StationTest inside Temp,
''' then Release. The other functions only build strings and create nothing. Released station files
''' go under Release\project\station, so projectIndex 3 with stationIndex 1 gives
''' Release\3\1\preview.jpg. A packet being designed lives in Temp\StationDesign\packetName, with
''' StationInfo.xml, Resource and TestPlan inside it.
''' </summary>
Public Class TelrolixPath
                Public Shared Property SystemDirPath As String = Application.StartupPath
                Public Shared StationPacketInfoFileName As String = "StationInfo.xml"

                Public Enum SystemFolderEnum

                    Log

                    License

                    Setting

                    [Temp]
                End Enum

                Public Enum SystemTempFolderEnum
                    ProjectDesign
                    StationDesign
                    StationTest
                End Enum

                Public Enum PacketDirEnum
                    Resource
                    TestPlan
                End Enum

                ''' <summary>
                ''' Existing folders are left untouched, so this can run at every start.
                ''' </summary>
                Public Shared Sub CheckDirectory()
                    Dim folderNames As String() = System.Enum.GetNames(GetType(SystemFolderEnum))

                    For Each folderName As String In folderNames
                        Dim dirPath As String = $"{SystemDirPath}\{folderName}"

                        If Not IO.Directory.Exists(dirPath) Then
                            IO.Directory.CreateDirectory(dirPath)
                        End If
                    Next

                    Dim tempFolderArray = System.Enum.GetNames(GetType(SystemTempFolderEnum))

                    For Each folder As String In tempFolderArray
                        Dim tempFolderPath As String = $"{TempDirPath()}\{folder}"

                        If Not IO.Directory.Exists(tempFolderPath) Then
                            IO.Directory.CreateDirectory(tempFolderPath)
                        End If
                    Next
                    IO.Directory.CreateDirectory(StationReleaseDirPath())
                End Sub

                Public Shared Function SettingDirPath() As String
                    Return $"{SystemDirPath}\{SystemFolderEnum.Setting}"
                End Function

                Public Shared Function NodeStylePath() As String
                    Return $"{SettingDirPath()}\RowNodeStyle.xml"
                End Function

                Public Shared Function LogDirPath() As String
                    Return $"{SystemDirPath}\{SystemFolderEnum.Log}"
                End Function

                Public Shared Function StationReleaseDirPath() As String
                    Return $"{SystemDirPath}\Release"
                End Function

                Public Shared Function StationProjectReleaseDirPath(projectIndex As Integer) As String
                    Return $"{StationReleaseDirPath()}\{projectIndex}"
                End Function

                Public Shared Function StationPacketReleaseDirPath(projectIndex As Integer, stationIndex As Integer) As String
                    Return $"{StationProjectReleaseDirPath(projectIndex)}\{stationIndex}"
                End Function

                Public Shared Function StationPreViewImagePath(projectIndex As Integer, stationIndex As Integer) As String
                    Return $"{StationPacketReleaseDirPath(projectIndex, stationIndex)}\preview.jpg"
                End Function

                Public Shared Function StationPacketPath(projectIndex As Integer, stationIndex As Integer, packetName As String) As String
                    Return $"{StationPacketReleaseDirPath(projectIndex, stationIndex)}\{packetName}"
                End Function

                Public Shared Function TempDirPath() As String
                    Return $"{SystemDirPath}\{SystemFolderEnum.Temp}"
                End Function

                Public Shared Function ProjectDesignDirPath() As String
                    Return $"{TempDirPath()}\{SystemTempFolderEnum.ProjectDesign}"
                End Function

                Public Shared Function ProjectFilePath(projectId As String) As String
                    Return $"{ProjectDesignDirPath()}\{projectId}\{projectId}.xml"
                End Function

                Public Shared Function StationDesignDirPath() As String
                    Return $"{TempDirPath()}\{SystemTempFolderEnum.StationDesign}"
                End Function

                Public Shared Function StationPacketDirPath(packetName As String) As String
                    Return $"{StationDesignDirPath()}\{packetName}"
                End Function

                Public Shared Function StationPacketInfoPath(packetName As String) As String
                    Return $"{StationPacketDirPath(packetName)}\{StationPacketInfoFileName}"
                End Function

                Public Shared Function StationPacketResourceDirPath(packetName As String) As String
                    Return $"{StationPacketDirPath(packetName)}\{PacketDirEnum.Resource}"
                End Function

                Public Shared Function StationPacketTestPlanDirPath(packetName As String) As String
                    Return $"{StationPacketDirPath(packetName)}\{PacketDirEnum.TestPlan}"
                End Function
End Class
