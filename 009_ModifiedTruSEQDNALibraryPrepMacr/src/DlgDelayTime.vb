' Shows a modal countdown for an incubation delay. The caller sets TimeRemain (a number of seconds
' as text) and DelayTimeTitle before showing the form. Load fixes an end time from them and starts
' Timer1, and each tick redraws the remaining time as HH:MM:SS and closes the form once it reaches
' zero. Cancel asks for confirmation; on Yes, StopDelay becomes True and the result is Cancel,
' which lets the caller tell a stopped incubation from one that ran to the end.
Imports System
Imports System.Web
Imports System.Windows.Forms

Public Class DlgDelayTime

    Private m_IsStop As Boolean = False
    Private m_TimeRemain As String
    Private m_DelayTimeTitle As String
    Private m_EndTime As Date
    Private m_TimerThread As System.Threading.Thread

    Private Delegate Sub UpdateTimerBox()

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click

        If MessageBox.Show("Cancel will terminate the remainder of Incubation. Click Yes to end the Incubation. Click No to finish the Incubation", _
                       "Stop Incubation Time", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = Windows.Forms.DialogResult.Yes Then
            m_IsStop = True
            Timer1.Enabled = False
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
            Me.Close()
        Else
            ' Setting None keeps the dialog open, so the countdown carries on after the user
            ' answers No.
            Me.DialogResult = Windows.Forms.DialogResult.None

        End If

    End Sub

    Private Sub DlgDelayTime_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblDelayTitle.Text = m_DelayTimeTitle
        m_EndTime = DateAdd("s", Convert.ToDouble(m_TimeRemain), DateTime.Now)
        Timer1.Enabled = True

    End Sub

    Public ReadOnly Property StopDelay() As Boolean
        Get
            Return m_IsStop
        End Get
    End Property
    Public WriteOnly Property TimeRemain() As String
        Set(ByVal value As String)
            m_TimeRemain = value
        End Set

    End Property
    Public WriteOnly Property DelayTimeTitle() As String
        Set(ByVal value As String)
            m_DelayTimeTitle = value

        End Set
    End Property

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        Dim now As Date
        now = Date.Now
        Dim hourString As String
        Dim minString As String
        Dim secondString As String
        ' Remaining time is recomputed from the clock on each tick, so late ticks do not make the
        ' display drift. Only the Hours component is shown, so days are dropped; 1 h 5 min 3 s
        ' shows as "01:05:03".
        Dim t As TimeSpan = m_EndTime - DateTime.Now
        hourString = t.Hours.ToString
        If t.Hours < 10 Then
            hourString = "0" & hourString
        End If
        minString = t.Minutes.ToString
        If t.Minutes < 10 Then
            minString = "0" & minString
        End If
        secondString = t.Seconds.ToString
        If t.Seconds < 10 Then
            secondString = "0" & secondString
        End If
        Dim strTime As String
        strTime = hourString & ":" & minString & ":" & secondString
        tbxTimer.Text = strTime
        tbxTimer.Refresh()
        ' Expiry closes the form without setting m_IsStop, so StopDelay stays False for a
        ' countdown that finished normally.
        If t.TotalSeconds <= 0 Then

            Timer1.Enabled = False
            Me.Close()
        End If

    End Sub


End Class
