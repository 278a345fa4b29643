' Buffers feature-usage records in memory and writes them to the database on a new thread: once at
' start, then every thirty minutes. Each save first sends the records that an earlier failed save
' left in an encrypted JSON file and deletes that file, then saves the in-memory list. If either
' save throws, the in-memory records are appended to the file instead. The in-memory list is
' shared with the save threads, so copying and removing take its lock, and records are removed
' only after they are stored.
Imports System.IO
Imports System.Threading
Imports Newtonsoft.Json

Module UserStatisticsModule

    Private ReadOnly USER_STATISTICS_FILE_PATH As String = $"{APPLICATION_DATA_DIRECTORY}\auth\statistics"
    Private Const SAVE_TO_DATABASE_INTERVAL_MINUTES As Integer = 30
    ''' <summary>
    ''' A Windows Forms timer raises Tick on the thread that started it, so the handler only starts
    ''' a save thread.
    ''' </summary>
    Private WithEvents Timer As New Windows.Forms.Timer
    Private ReadOnly UserStatistics As New List(Of UserStatisticLocal)

    Public Sub KeepStatistic(functionality As Microsoft.Office.Tools.Ribbon.RibbonControl)
        ' A record is kept only while a user is known, and a control with a blank functionality
        ' name is dropped.
        Dim userInfo = UserService.GetInstance().UserInfo
        If userInfo IsNot Nothing Then
            Dim functionalityName = GetFunctionalityName(functionality)

            If Not String.IsNullOrWhiteSpace(functionalityName) Then
                ' The save thread takes its copy of the list under the same lock.
                SyncLock UserStatistics
                    UserStatistics.Add(New UserStatisticLocal() With {.UserId = userInfo.UserId, .Functionality = functionalityName, .UsageDate = DateTime.UtcNow})
                End SyncLock
            End If
        End If
    End Sub

    Public Sub InitUserStatisticsSaveTimer()
        ' Saves once right away, so records left in the file by an earlier session are sent
        ' without waiting thirty minutes.
        SaveUserStatisticsToDatabaseAsync()

        ' 30 minutes gives 1,800,000 milliseconds.
        Timer.Interval = TimeSpan.FromMinutes(SAVE_TO_DATABASE_INTERVAL_MINUTES).TotalMilliseconds
        Timer.Start()
    End Sub

    Private Sub SaveUserStatisticsToDatabase(ByVal sender As Object, ByVal e As EventArgs) Handles Timer.Tick
        SaveUserStatisticsToDatabaseAsync()
    End Sub

    Public Sub SaveUserStatisticsToDatabaseAsync()
        ' Each call starts its own thread, and every exception is swallowed there so a failed save
        ' never reaches the host.
        Dim newThread As New Thread(Sub()
                                        Try
                                            SaveUserStatisticsToDatabase()
                                        Catch ex As Exception
                                        End Try
                                    End Sub)
        newThread.Start()
    End Sub

    Public Sub SaveUserStatisticsToDatabase()
        Dim fileStatistics = GetUserStatisticsFromFile()

        Try
            If fileStatistics IsNot Nothing Then
                If fileStatistics.Count > 0 Then
                    SaveUserStatisticsToDatabase(fileStatistics)
                End If
                ' The file is deleted only after its records reach the database, or right away
                ' when it holds an empty list.
                File.Delete(USER_STATISTICS_FILE_PATH)
            End If

            If UserStatistics.Count > 0 Then
                SaveUserStatisticsToDatabase(UserStatistics)
            End If
        Catch ex As Exception
            ' Any in-memory records still unsaved are appended to the file, and the file's
            ' existing records stay if it was not yet deleted.
            SaveUserStatisticsToFile()
        End Try
    End Sub

    Private Function GetUserStatisticsFromFile() As List(Of UserStatisticLocal)
        If File.Exists(USER_STATISTICS_FILE_PATH) Then
            Try
                ' Returns Nothing when there is no file or its JSON is invalid, for example when a
                ' required property is missing.
                Return JsonConvert.DeserializeObject(Of List(Of UserStatisticLocal))(Utils.Decrypt(File.ReadAllBytes(USER_STATISTICS_FILE_PATH)))
            Catch ex As JsonException
            End Try
        End If

        Return Nothing
    End Function

    Private Sub SaveUserStatisticsToDatabase(statisticsToSave As List(Of UserStatisticLocal))
        ' A copy is saved, so a record that a click adds meanwhile waits for the next save.
        Dim statistics As List(Of UserStatisticLocal)
        SyncLock UserStatistics
            statistics = statisticsToSave.ToList()
        End SyncLock
        Using db As New DatabaseEntities()
            For Each statistic In statistics
                db.UserStatistics.Add(New UserStatistic() With {.UserId = statistic.UserId, .Functionality = statistic.Functionality, .Date = statistic.UsageDate})
            Next

            db.SaveChanges()
        End Using

        ' Removed only after SaveChanges succeeds, so failed records remain for the file fallback.
        SyncLock UserStatistics
            ' Contains compares by reference, and the copy holds the same objects. If A and B were
            ' copied and C was added later, A and B are removed and C stays.
            statisticsToSave.RemoveAll(AddressOf statistics.Contains)
        End SyncLock
    End Sub

    Private Sub SaveUserStatisticsToFile()
        ' With nothing new to add, the file is left as it is.
        If UserStatistics.Count = 0 Then
            Exit Sub
        End If

        Dim savedStatistics = GetUserStatisticsFromFile()
        Dim statisticsList As List(Of UserStatisticLocal)
        Dim statistics As List(Of UserStatisticLocal)
        SyncLock UserStatistics
            statistics = UserStatistics.ToList()
        End SyncLock
        If savedStatistics IsNot Nothing Then
            statisticsList = savedStatistics
            ' The file's records come first and the new ones follow, so the rewrite keeps both.
            statisticsList.AddRange(statistics)
        Else
            statisticsList = statistics
        End If

        If statisticsList.Count > 0 Then
            Try
                File.WriteAllBytes(USER_STATISTICS_FILE_PATH, Utils.Encrypt(JsonConvert.SerializeObject(statisticsList)))
                ' Removed only once the file write succeeds; a record added meanwhile stays.
                SyncLock UserStatistics
                    UserStatistics.RemoveAll(AddressOf statistics.Contains)
                End SyncLock
            Catch ex As JsonException
            End Try
        End If
    End Sub
End Module
