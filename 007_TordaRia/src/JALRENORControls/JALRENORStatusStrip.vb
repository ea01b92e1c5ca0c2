#Region " JALRENORStatusStrip"

#Region " Options "

Option Strict On
Option Explicit On
Option Infer On

#End Region

#Region " Imports "

Imports System.Windows.Forms
Imports System.Drawing
Imports System.Threading

Imports TordaRia.JALRENORControls

#End Region

#Region " JALRENORControls "

Namespace JALRENORControls

    ''' <summary>
    ''' Status strip with a springing info label, a progress bar and a logo. Messages can clear
    ''' themselves after TimerInterval milliseconds.
    ''' </summary>
    <ToolboxBitmap(GetType(StatusStrip))> _
    Public Class JALRENORStatusStrip
        Inherits StatusStrip

#Region " Properties & Fields "

        ''' <summary>
        ''' This Windows Forms timer keeps ticking while enabled, so the label is cleared again
        ''' every interval until SendState disables it.
        ''' </summary>
        Private WithEvents oTimer As System.Windows.Forms.Timer
        Private WithEvents lblInfo As ToolStripStatusLabel
        Private WithEvents pgbStatus As ToolStripProgressBar
        Private WithEvents lblLogo As ToolStripStatusLabel

        ''' <summary>
        ''' Status displayed
        ''' </summary>
        Public Overrides Property Text() As String
            Get
                ' The strip's text lives in lblInfo, not in the strip itself.
                Return lblInfo.Text
            End Get
            Set(ByVal Value As String)
                lblInfo.Text = Value
            End Set
        End Property

        ''' <summary>
        ''' Statusbar progression maximum
        ''' </summary>
        Public Property MaxProgression() As Integer
            Get
                Return pgbStatus.Maximum
            End Get
            Set(ByVal Value As Integer)
                pgbStatus.Maximum = Value
            End Set
        End Property

        ''' <summary>
        ''' Statusbar progression value
        ''' </summary>
        Public Property ProgressionValue() As Integer
            Get
                Return pgbStatus.Value
            End Get
            Set(ByVal Value As Integer)
                ' The progress bar throws if the value is outside Minimum to Maximum.
                pgbStatus.Value = Value
            End Set
        End Property

        ''' <summary>
        ''' Statusbar disapearing timer interval
        ''' </summary>
        Public Property TimerInterval() As Integer
            Get
                Return oTimer.Interval
            End Get
            Set(ByVal Value As Integer)
                ' The Windows Forms timer rejects values below 1.
                oTimer.Interval = Value
            End Set
        End Property

        ''' <summary>
        ''' Behaviour of the progressbar
        ''' </summary>
        Public Property ProgressionStyle() As ProgressBarStyle
            Get
                Return pgbStatus.Style
            End Get
            Set(ByVal Value As ProgressBarStyle)
                pgbStatus.Style = Value
            End Set
        End Property

        ''' <summary>
        ''' Visibility of the progressbar
        ''' </summary>
        Public Property ShowProgressBar() As Boolean
            Get
                Return pgbStatus.Visible
            End Get
            Set(ByVal Value As Boolean)
                pgbStatus.Visible = Value
            End Set
        End Property

#End Region

#Region " Constructor "

        ''' <summary>
        ''' The items are added before InitializeComponent sizes them. ResumeLayout(False) followed
        ''' by PerformLayout lays them out once.
        ''' </summary>
        Public Sub New()

            'Controls instanciation
            oTimer = New System.Windows.Forms.Timer()
            lblInfo = New ToolStripStatusLabel()
            pgbStatus = New ToolStripProgressBar()
            lblLogo = New ToolStripStatusLabel()

            'Component initialization
            SuspendLayout()
            ImageScalingSize = New Size(0, 0)
            Items.AddRange(New ToolStripItem() {lblInfo, pgbStatus, lblLogo})
            Size = New Size(598, 29)
            InitializeComponent()
            ResumeLayout(False)
            PerformLayout()

            ' This sizes the bar at construction, since Resize may not fire first. The handler
            ' ignores its arguments, so Nothing is passed.
            JALRENORStatusStrip_Resize(Nothing, Nothing)
        End Sub

#End Region

#Region " Methods "

        ''' <summary>
        ''' For uniformtiy, please use this function: Send a string state in the status bar 
        ''' </summary>
        ''' <param name="LangTools">Application languagemanager to pick up translated string</param>
        ''' <param name="RessourceName">String full name to display</param>
        ''' <param name="Progress">Boolean that allow progression if enabled</param>
        ''' <param name="EnableTimer">Boolean that allow text to disapear after inactivity</param>
        ''' <param name="ReplaceVar1">Optional string replacement variable in the full string. Try #1 for "The file #1 is dead" becoming "The file blah.file is dead"</param>
        ''' <param name="ReplaceVar2">Optional string replacement variable in the full string. Applly to #2, values "trysemar"...</param>
        ''' <param name="ReplaceVar3">Optional string replacement variable in the full string. Applly to #3, values "trysemar"...</param>
        ''' <remarks></remarks>
        Public Sub SendState(ByVal LangTools As LanguageManager, Optional ByVal RessourceName As String = Nothing, Optional ByVal Progress As Boolean = False, Optional ByVal EnableTimer As Boolean = False, Optional ByVal ReplaceVar1 As String = Nothing, Optional ByVal ReplaceVar2 As String = Nothing, Optional ByVal ReplaceVar3 As String = Nothing)

            Dim sMsg As String = LangTools.GetString("STATES", RessourceName)

            'Wait for the language manager to add the code
            If sMsg <> String.Empty Then

                ' In VB, Nothing equals String.Empty here, so omitted arguments skip replacement.
                ' Replacements run in order: ReplaceVar1 "a#2" with ReplaceVar2 "b" turns "#1"
                ' into "ab".
                If ReplaceVar1 <> String.Empty Then
                    sMsg = sMsg.Replace("#1", ReplaceVar1)
                End If

                If ReplaceVar2 <> String.Empty Then
                    sMsg = sMsg.Replace("#2", ReplaceVar2)
                End If

                If ReplaceVar3 <> String.Empty Then
                    sMsg = sMsg.Replace("#3", ReplaceVar3)
                End If

            End If

            ' This runs even for an empty message, so the label is blanked and the progress bar is
            ' still updated.
            SendState(sMsg, Progress, EnableTimer)

        End Sub

        ''' <summary>
        ''' Send a string state in the status bar 
        ''' </summary>
        ''' <param name="TextToDisplay">String to display</param>
        ''' <param name="Progress">Boolean that allow progression if enabled</param>
        ''' <param name="EnableTimer">Boolean that allow text to disapear after inactivity</param>
        ''' <remarks></remarks>
        Public Sub SendState(ByVal TextToDisplay As String, Optional ByVal Progress As Boolean = False, Optional ByVal EnableTimer As Boolean = False)

            'Disable timer
            oTimer.Enabled = False

            'Display infos
            lblInfo.Text = TextToDisplay

            'Only if want to track a known progression
            If Progress Then
                ' The bar wraps to 0 after reaching Maximum. With Maximum 3, calls starting from 0
                ' show 1, 2, 3, 0.
                If pgbStatus.Value = pgbStatus.Maximum Then
                    pgbStatus.Value = 0
                Else
                    pgbStatus.Value += 1
                End If
            Else
                ' A call without Progress resets the bar.
                pgbStatus.Value = 0
            End If

            ' The timer was disabled above, so enabling it restarts the full interval from this
            ' call.
            oTimer.Enabled = EnableTimer

        End Sub

        ''' <summary>
        ''' Resize the progressbar with the status strip.
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub JALRENORStatusStrip_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Resize
            ' The bar takes 30% of the strip width, for example 598 gives 179 px. The height stays
            ' fixed at 23.
            pgbStatus.Size = New Size(CInt(Math.Round(Me.Width * 0.3)), 23)
        End Sub

        ''' <summary>
        ''' Initialize the panel components
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub InitializeComponent()

            'MyTimer 
            oTimer.Interval = 3000

            'MyInfo
            lblInfo.Name = "lblInfo"
            lblInfo.Size = New Size(340, 24)
            lblInfo.TextAlign = ContentAlignment.MiddleLeft
            lblInfo.Spring = True
            lblInfo.Text = ""

            'MyProgressBar
            pgbStatus.Name = "pgrStatus"
            pgbStatus.AutoSize = False
            pgbStatus.Size = New Size(100, 20)
            pgbStatus.Margin = New System.Windows.Forms.Padding(1, 5, 1, 5)

            'MyLogo
            lblLogo.Name = "lblLogo"
            lblLogo.Size = New Size(110, 24)
            lblLogo.DisplayStyle = ToolStripItemDisplayStyle.Image
            lblLogo.Image = My.Resources.LogoVeltelio
            lblLogo.ImageScaling = ToolStripItemImageScaling.None

        End Sub

#End Region

#Region " Components Events "


        ''' <summary>
        ''' Manage events when the timer ends
        ''' </summary>
        ''' <remarks></remarks>
        Private Sub oTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles oTimer.Tick

            'If the timer is called then clear the label
            lblInfo.Text = String.Empty

        End Sub

        ''' <summary>
        ''' Release the timer with the strip
        ''' </summary>
        ''' <remarks></remarks>
        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing AndAlso oTimer IsNot Nothing Then
                oTimer.Dispose()
            End If
            MyBase.Dispose(disposing)
        End Sub

#End Region

    End Class

End Namespace

#End Region

#End Region
