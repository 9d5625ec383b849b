'Stand-in for the TaskScheduler library over Windows' Task Scheduler service, which this machine lacks.
'Each saved task is one small file in the Tasks folder under the user's application-data folder.  The
'stand-in runs nothing: a task is never run, and its next run time is worked out from its daily triggers.

Public Class ScheduledTasks
    Implements IDisposable

    Private m_szFolder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Tasks")

    Public Function CreateTask(ByVal szName As String) As Task
        If File.Exists(TaskFile(szName)) Then Throw New ArgumentException("A task named " & szName & " already exists.")
        Return New Task(TaskFile(szName))
    End Function

    Public Function OpenTask(ByVal szName As String) As Task
        If Not File.Exists(TaskFile(szName)) Then Return Nothing
        Return Task.Load(TaskFile(szName))
    End Function

    Private Function TaskFile(ByVal szName As String) As String
        Return Path.Combine(m_szFolder, szName & ".job")
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        'Nothing is held open between calls
    End Sub

End Class

Public Enum TaskStatus
    Ready
    NotScheduled
End Enum

Public Class Task

    Public ApplicationName As String = ""
    Public Parameters As String = ""
    Public Comment As String = ""
    Public WorkingDirectory As String = ""
    Public Priority As ProcessPriorityClass = ProcessPriorityClass.Normal
    Public Hidden As Boolean
    Public ReadOnly Triggers As New List(Of DailyTrigger)

    Private m_szFile As String
    Private m_szAccountName As String = ""

    Friend Sub New(ByVal szFile As String)
        m_szFile = szFile
    End Sub

    Public Sub SetAccountInformation(ByVal szAccountName As String, ByVal szPassword As String)
        'Only Windows may keep the password, so it is not written
        m_szAccountName = szAccountName
    End Sub

    ''' <summary>
    ''' This stub always gives Date.MinValue, as if the task had never run, whereas Windows' Task
    ''' Scheduler reports the time of the task's last run.
    ''' </summary>
    Public ReadOnly Property MostRecentRunTime() As Date
        Get
            Return Date.MinValue
        End Get
    End Property

    ''' <summary>
    ''' This stub gives only Ready or NotScheduled, judged solely by whether any trigger exists,
    ''' whereas the Windows service also reports states such as running or disabled.
    ''' </summary>
    Public ReadOnly Property Status() As TaskStatus
        Get
            If Triggers.Count = 0 Then Return TaskStatus.NotScheduled
            Return TaskStatus.Ready
        End Get
    End Property

    Public ReadOnly Property NextRunTime() As Date
        Get
            Dim dtNext As Date = Date.MinValue
            For Each oTrigger As DailyTrigger In Triggers
                If dtNext = Date.MinValue OrElse oTrigger.NextRunTime < dtNext Then dtNext = oTrigger.NextRunTime
            Next
            Return dtNext
        End Get
    End Property

    Public Sub Save()
        Dim oLines As New List(Of String)
        oLines.Add("ApplicationName=" & ApplicationName)
        oLines.Add("Parameters=" & Parameters)
        oLines.Add("WorkingDirectory=" & WorkingDirectory)
        oLines.Add("AccountName=" & m_szAccountName)
        oLines.Add("Comment=" & Comment)
        oLines.Add("Priority=" & Priority.ToString)
        oLines.Add("Hidden=" & Hidden.ToString)
        For Each oTrigger As DailyTrigger In Triggers
            oLines.Add("DailyTrigger=" & oTrigger.ToString)
        Next
        Directory.CreateDirectory(Path.GetDirectoryName(m_szFile))
        File.WriteAllLines(m_szFile, oLines)
    End Sub

    Friend Shared Function Load(ByVal szFile As String) As Task
        Dim oTask As New Task(szFile)
        For Each szLine As String In File.ReadAllLines(szFile)
            Dim szValue As String = szLine.Substring(szLine.IndexOf("=") + 1)
            Select Case szLine.Substring(0, szLine.IndexOf("="))
                Case "ApplicationName" : oTask.ApplicationName = szValue
                Case "Parameters" : oTask.Parameters = szValue
                Case "WorkingDirectory" : oTask.WorkingDirectory = szValue
                Case "AccountName" : oTask.m_szAccountName = szValue
                Case "Comment" : oTask.Comment = szValue
                Case "Priority" : oTask.Priority = CType([Enum].Parse(GetType(ProcessPriorityClass), szValue), ProcessPriorityClass)
                Case "Hidden" : oTask.Hidden = CBool(szValue)
                Case "DailyTrigger" : oTask.Triggers.Add(DailyTrigger.Parse(szValue))
            End Select
        Next
        Return oTask
    End Function

    Public Sub Close()
        'Nothing to release: the task lives in its file
    End Sub

End Class

Public Class DailyTrigger

    Private m_iHour As Short
    Private m_iMinutes As Short
    Private m_iDaysInterval As Short
    Private m_dtBeginDate As Date

    Public Sub New(ByVal iHour As Short, ByVal iMinutes As Short, ByVal iDaysInterval As Short)
        Me.New(iHour, iMinutes, iDaysInterval, Date.Today)
    End Sub

    Private Sub New(ByVal iHour As Short, ByVal iMinutes As Short, ByVal iDaysInterval As Short, ByVal dtBeginDate As Date)
        If iDaysInterval < 1 Then Throw New ArgumentOutOfRangeException("iDaysInterval", "A daily trigger runs every 1 or more days.")
        m_iHour = iHour
        m_iMinutes = iMinutes
        m_iDaysInterval = iDaysInterval
        m_dtBeginDate = dtBeginDate
    End Sub

    'The first run at the trigger's time on or after its begin date, then one every so many days
    Friend Function NextRunTime() As Date
        Dim dtRun As Date = m_dtBeginDate.AddHours(m_iHour).AddMinutes(m_iMinutes)
        Do While dtRun < Date.Now
            dtRun = dtRun.AddDays(m_iDaysInterval)
        Loop
        Return dtRun
    End Function

    Public Overrides Function ToString() As String
        Return "at " & m_iHour.ToString("00") & ":" & m_iMinutes.ToString("00") & " every " & m_iDaysInterval & " days from " & m_dtBeginDate.ToString("yyyy-MM-dd")
    End Function

    Friend Shared Function Parse(ByVal szTrigger As String) As DailyTrigger
        'The form that ToString writes: at hh:mm every N days from yyyy-MM-dd
        Dim szParts() As String = szTrigger.Split(" "c)
        Return New DailyTrigger(CShort(szParts(1).Substring(0, 2)), CShort(szParts(1).Substring(3, 2)), CShort(szParts(3)), Date.ParseExact(szParts(6), "yyyy-MM-dd", Nothing))
    End Function

End Class
