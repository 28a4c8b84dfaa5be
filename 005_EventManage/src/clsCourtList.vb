' Holds per-court tablet state: court number, tab number, connection status, battery level and
' alarm settings. Setting Status to NotConnect also clears the battery and tab, and every status
' assignment raises StatusChange with the court number. SetBattery parses "battery:" messages,
' raises BatteryChange, and clears the raised alarm flag once the level climbs above the
' threshold. StatusModule defines the status values and the display words indexed by them.
Option Explicit On

Public Class CourtInfo

    Private court As String

    Friend TabNo As String
    Public ReadOnly Property CourtNo As String
        Get
            Return court
        End Get
    End Property
    Public ReadOnly Property Tab As String
        Get
            Return TabNo
        End Get
    End Property

    Public Enabled As Boolean
    Private stat As ClientStatus
    Property Status() As ClientStatus
        Get
            Return stat
        End Get
        Set(ByVal Value As ClientStatus)
            stat = Value
            If stat = ClientStatus.NotConnect Then
                Battery = 0
                TabNo = ""
            End If
            ' Raised on every assignment, even when the new value equals the old one.
            RaiseEvent StatusChange(court, Value)
        End Set
    End Property
    Public Event StatusChange(ByVal strCourt As String, ByVal NewStatus As ClientStatus)

    Private Battery As Integer
    Public Sub SetBattery(ByVal str As String)
        Try
            If str.StartsWith("battery:") Then
                ' For example, "battery:42" stores 42. A non-numeric suffix throws, which the
                ' empty Catch swallows, leaving the battery unchanged and raising no event.
                Dim intVal As Integer = CInt(str.Substring("battery:".Length))
                Battery = intVal
                ' With BatteryAlarm 20 and the flag raised, a reading of 25 clears the flag, but
                ' 20 does not because the test is strictly greater.
                If BatteryAlarmRaised AndAlso intVal > BatteryAlarm Then
                    BatteryAlarmRaised = False
                End If
                RaiseEvent BatteryChange(court, Battery)
            End If
        Catch
        End Try
    End Sub
    Public Function GetBattery() As Integer
        Return Battery
    End Function
    Public Event BatteryChange(ByVal strCourt As String, ByVal value As Integer)

    Public BatteryAlarm As Integer
    Public BatteryAlarmRaised As Boolean = False
    Public doOnGameInGetNextGame As Boolean = False

    ''' <summary>
    ''' The constructor writes the status field directly, so no StatusChange is raised for the
    ''' initial NotConnect.
    ''' </summary>
    Public Sub New(ByVal c As String, ByVal e As Boolean, alarm As Integer)
        court = c
        TabNo = ""
        Enabled = e
        stat = ClientStatus.NotConnect
        Battery = 0
        BatteryAlarm = alarm
    End Sub

End Class

Public Module StatusModule
    Public Enum ClientStatus
        NotConnect
        Wait
        StartWait
        OnGame
        ''' <summary>Sent to the result server when a game already in play on the tablet can't be
        ''' taken back: the server's "can't change" status (the same number as GameStatus.None).</summary>
        PrintWait = MatchResult.GameStatus.None
        ''' <summary>
        ''' Disconnected is an alias with the same value as NotConnect, so both select the first
        ''' display word.
        ''' </summary>
        Disconnected = NotConnect
    End Enum
    ''' <summary>
    ''' Indexed by the ClientStatus value.
    ''' </summary>
    Public StatusWord() As String = {"未接続", "待機", "開始前", "試合中", "", "", "", "印刷待ち"}
End Module
