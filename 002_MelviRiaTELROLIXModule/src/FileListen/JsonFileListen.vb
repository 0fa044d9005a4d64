' Loads test records from a text file holding one JSON object per line and stores each record in a
' test-log table chosen by its project and station. Each line is parsed into a string dictionary
' and must carry ProjectName and StationName. Those names are resolved to indices through
' DbConnector, and TestLogTable.TableName turns the indices into the target table. Routing keys
' and blank optional IDs are removed before the insert. OldReadFile renames legacy keys and
' inserts remotely, leaving the file untouched. ReadFile makes sure the local table exists,
' inserts locally, then empties the file. A bad line is logged through ApplicationLog and skipped;
' a missing file throws.
Imports System.IO
Imports Newtonsoft.Json
Imports MelviRia.DebugLog
Imports MelviRia.TELROLIXModule.DbConnect
Imports MelviRia.TELROLIXModule.DbTableModel.Customer

Namespace FileListen
    Public Class JsonFileListen
        ''' <summary>
        ''' Throws only when the file is missing. An empty file returns True at once, and per-line
        ''' failures are logged rather than raised. The file is read but never changed, so calling
        ''' it twice inserts the same records twice.
        ''' </summary>
        Public Function OldReadFile(db As Database.DbExecutor, path As String) As Boolean
            If File.Exists(path) = False Then
                Throw New Exception(String.Format("{0}不存在！", path))
            End If

            Dim fileInfo As FileInfo = New FileInfo(path)
            If fileInfo.Length = 0 Then
                Return True
            End If

            Using sr As StreamReader = New StreamReader(path)
                ' Peek returns -1 at end of stream, so the loop reads until the last line.
                While sr.Peek <> -1
                    Dim json As String = sr.ReadLine
                    If String.IsNullOrWhiteSpace(json) Then
                        Continue While
                    End If
                    ' Doubles every backslash so raw Windows paths parse. For example, a value
                    ' written as D:\data would fail on the invalid escape \d; after doubling it
                    ' becomes D:\\data, which parses back to D:\data.
                    json = json.Replace("\", "\\")

                    Dim keyValue As Dictionary(Of String, String)
                    Try
                        ' Parses into a flat string map. Input that is not a flat object, such as
                        ' nested objects, throws here; the line is logged and skipped.
                        keyValue = JsonConvert.DeserializeObject(json, GetType(Dictionary(Of String, String)))
                    Catch ex As Exception
                        ApplicationLog.WriteErrorLog(String.Format("FileListen JsonConvertToKeyValue Error:{0};JsonString:{1}", ex.Message, json))
                        Continue While
                    End Try
                    ' This lookup uses the dictionary's default case-sensitive comparer, while the
                    ' filter loop below compares keys case-insensitively.
                    If keyValue.ContainsKey("ProjectName") = False OrElse keyValue.ContainsKey("StationName") = False Then
                        ApplicationLog.WriteErrorLog(String.Format("FileListen Unexist ProjectName Or StationName Filed,JsonString:{0}", json))
                        Continue While
                    End If

                    If keyValue.ContainsKey("App") Then
                        ' Copies legacy keys to the column names the table uses. The filter loop
                        ' later drops the legacy key, so only the new name reaches the insert.
                        keyValue.Add("AppName", keyValue("App"))
                    End If
                    If keyValue.ContainsKey("DevSn") Then
                        keyValue.Add("Tester_SN", keyValue("DevSn"))
                    End If
                    If keyValue.ContainsKey("TestResult") Then
                        ' The comparison ignores case. PASS, pass, True and true all become 1, and
                        ' any other value, including an empty one, becomes 0.
                        If String.Compare(keyValue("TestResult"), "pass", True) = 0 Then
                            keyValue("TestResult") = "1"
                        ElseIf String.Compare(keyValue("TestResult"), "true", True) = 0 Then
                            keyValue("TestResult") = "1"
                        Else
                            keyValue("TestResult") = "0"
                        End If
                    End If
                    If keyValue.ContainsKey("UserID") Then
                        ' Overwritten only when the key is present; lines without UserID stay
                        ' without it.
                        keyValue("UserID") = "7"
                    End If
                    If keyValue.ContainsKey("FaliSteps") Then
                        ' The key FaliSteps is matched exactly as spelled, and its value is copied
                        ' to FailSteps.
                        keyValue.Add("FailSteps", keyValue("FaliSteps"))
                    End If
                    If keyValue.ContainsKey("BarcodeSN") Then
                        keyValue.Add("DUT_SN", keyValue("BarcodeSN"))
                    End If
                    Dim projectIndex As Integer
                    Dim stationIndex As Integer
                    Dim tableName As String

                    Try
                        ' Both lookups run against the remote private database, and the station
                        ' index depends on the project index. If either fails, the line is logged
                        ' with both names and skipped.
                        projectIndex = DbConnector.SearchProjectIndex(db, TelrolixDb.RemotePrivateDb, keyValue("ProjectName"))
                        stationIndex = DbConnector.SearchStationIndex(db, TelrolixDb.RemotePrivateDb, projectIndex, keyValue("StationName"))
                        tableName = TestLogTable.TableName(projectIndex, stationIndex)
                    Catch ex As Exception
                        ApplicationLog.WriteErrorLog(String.Format("FileListen GetTestLogTableName Error:{0};ProjectName:{1};StationName:{2}", ex.Message, keyValue("ProjectName"), keyValue("StationName")))
                        Continue While
                    End Try

                    ' Builds a fresh dictionary instead of removing entries from keyValue, because
                    ' removing entries during a For Each over it would throw. The project,
                    ' station, device, legacy and error keys are always dropped. The four ID keys
                    ' are dropped only when blank, which keeps those columns out of the insert.
                    Dim keyValueNew As Dictionary(Of String, String) = New Dictionary(Of String, String)
                    For Each kv As KeyValuePair(Of String, String) In keyValue
                        If String.IsNullOrWhiteSpace(kv.Key) Then
                            Continue For
                        End If
                        If String.Compare(kv.Key, "ProjectName", True) = 0 Then
                            Continue For
                        End If
                        If String.Compare(kv.Key, "StationName", True) = 0 Then
                            Continue For
                        End If
                        If String.Compare(kv.Key, "DevType", True) = 0 Then
                            Continue For
                        End If
                        If String.Compare(kv.Key, "DevUuid", True) = 0 Then
                            Continue For
                        End If
                        If String.Compare(kv.Key, "DevName", True) = 0 Then
                            Continue For
                        End If
                        If String.Compare(kv.Key, "App", True) = 0 Then
                            Continue For
                        End If
                        If String.Compare(kv.Key, "DevSn", True) = 0 Then
                            Continue For
                        End If
                        If String.Compare(kv.Key, "FaliSteps", True) = 0 Then
                            Continue For
                        End If
                        If String.Compare(kv.Key, "BarcodeSN", True) = 0 Then
                            Continue For
                        End If
                        If String.Compare(kv.Key, "ErrorCode", True) = 0 Then
                            Continue For
                        End If
                        If String.Compare(kv.Key, "ErrorMessage", True) = 0 Then
                            Continue For
                        End If
                        If String.Compare(kv.Key, "ProductionLineID", True) = 0 AndAlso String.IsNullOrWhiteSpace(kv.Value) Then
                            Continue For
                        End If
                        If String.Compare(kv.Key, "OrderID", True) = 0 AndAlso String.IsNullOrWhiteSpace(kv.Value) Then
                            Continue For
                        End If
                        If String.Compare(kv.Key, "ServiceID", True) = 0 AndAlso String.IsNullOrWhiteSpace(kv.Value) Then
                            Continue For
                        End If
                        If String.Compare(kv.Key, "UserID", True) = 0 AndAlso String.IsNullOrWhiteSpace(kv.Value) Then
                            Continue For
                        End If

                        ' Cannot collide, because the source dictionary already has unique keys.
                        keyValueNew.Add(kv.Key, kv.Value)
                    Next

                    Try
                        ' A failed insert is logged, and the record is not retried.
                        DbConnector.TelrolixInsertToRemote(db, TelrolixDb.RemotePrivateDb, tableName, keyValueNew)
                    Catch ex As Exception
                        ApplicationLog.WriteErrorLog(String.Format("FileListen SaveTestRecord Error:{0}", ex.Message))
                    End Try
                End While

                sr.Close()
            End Using

            Return True
        End Function
        ''' <summary>
        ''' Works like OldReadFile but keeps the keys as sent, with no renaming, result mapping or
        ''' UserID override. It writes to the local store and empties the file after the loop.
        ''' </summary>
        Public Function ReadFile(db As Database.DbExecutor, path As String) As Boolean
            If File.Exists(path) = False Then
                Throw New Exception(String.Format("{0}不存在！", path))
            End If

            Dim fileInfo As FileInfo = New FileInfo(path)
            If fileInfo.Length = 0 Then
                Return True
            End If

            ' The stream is opened with ReadWrite access so that SetLength can truncate it at the
            ' end. FileShare.Read lets other processes read the file but not write to it while it
            ' is open.
            Using sr As StreamReader = New StreamReader(New FileStream(path, FileMode.Open, FileAccess.ReadWrite, FileShare.Read))
                While sr.Peek <> -1
                    Dim json As String = sr.ReadLine
                    If String.IsNullOrWhiteSpace(json) Then
                        Continue While
                    End If
                    json = json.Replace("\", "\\")

                    Dim keyValue As Dictionary(Of String, String)
                    Try
                        keyValue = JsonConvert.DeserializeObject(json, GetType(Dictionary(Of String, String)))
                    Catch ex As Exception
                        ApplicationLog.WriteErrorLog(String.Format("FileListen JsonConvertToKeyValue Error:{0};JsonString:{1}", ex.Message, json))
                        Continue While
                    End Try
                    If keyValue.ContainsKey("ProjectName") = False OrElse keyValue.ContainsKey("StationName") = False Then
                        ApplicationLog.WriteErrorLog(String.Format("FileListen Unexist ProjectName Or StationName Filed,JsonString:{0}", json))
                        Continue While
                    End If

                    Dim projectIndex As Integer
                    Dim stationIndex As Integer
                    Dim tableName As String

                    Try
                        ' These overloads take no TelrolixDb argument, unlike the ones in
                        ' OldReadFile.
                        projectIndex = DbConnector.SearchProjectIndex(db, keyValue("ProjectName"))
                        stationIndex = DbConnector.SearchStationIndex(db, projectIndex, keyValue("StationName"))
                        tableName = TestLogTable.TableName(projectIndex, stationIndex)
                    Catch ex As Exception
                        ApplicationLog.WriteErrorLog(String.Format("FileListen GetTestLogTableName Error:{0};ProjectName:{1};StationName:{2}", ex.Message, keyValue("ProjectName"), keyValue("StationName")))
                        Continue While
                    End Try
                    Try
                        ' Runs for every line before its insert so that the target table exists.
                        ' If creation fails, the line is skipped.
                        DbConnector.TelrolixCreateTestLogTableToLocal(db, tableName)
                    Catch ex As Exception
                        ApplicationLog.WriteErrorLog(String.Format("FileListen CreateTestLogTable Error:{0}", ex.Message))
                        Continue While
                    End Try

                    ' Only routing keys and blank ID fields are removed. Every other key,
                    ' including App or DevSn if present, is passed on unchanged as a column name.
                    Dim keyValueNew As Dictionary(Of String, String) = New Dictionary(Of String, String)
                    For Each kv As KeyValuePair(Of String, String) In keyValue
                        If String.IsNullOrWhiteSpace(kv.Key) Then
                            Continue For
                        End If
                        If String.Compare(kv.Key, "ProjectName", True) = 0 Then
                            Continue For
                        End If
                        If String.Compare(kv.Key, "StationName", True) = 0 Then
                            Continue For
                        End If
                        If String.Compare(kv.Key, "ProductionLineID", True) = 0 AndAlso String.IsNullOrWhiteSpace(kv.Value) Then
                            Continue For
                        End If
                        If String.Compare(kv.Key, "OrderID", True) = 0 AndAlso String.IsNullOrWhiteSpace(kv.Value) Then
                            Continue For
                        End If
                        If String.Compare(kv.Key, "ServiceID", True) = 0 AndAlso String.IsNullOrWhiteSpace(kv.Value) Then
                            Continue For
                        End If
                        If String.Compare(kv.Key, "UserID", True) = 0 AndAlso String.IsNullOrWhiteSpace(kv.Value) Then
                            Continue For
                        End If

                        keyValueNew.Add(kv.Key, kv.Value)
                    Next

                    Try
                        ' An insert failure is only logged. The file is still truncated below, so
                        ' that record is lost.
                        DbConnector.TelrolixInsertToLocal(db, TelrolixDb.RemotePrivateDb, tableName, keyValueNew, True)
                    Catch ex As Exception
                        ApplicationLog.WriteErrorLog(String.Format("FileListen SaveTestRecord Error:{0}", ex.Message))
                    End Try
                End While

                ' Emptied through the reader's own handle before it closes, so no other writer
                ' can append between the read loop and the truncation. Emptying the file marks
                ' its lines as consumed, so the next call returns at the empty-file check. Lines
                ' that failed above are not kept.
                sr.BaseStream.SetLength(0)
                sr.Close()
            End Using

            Return True
        End Function
    End Class
End Namespace
