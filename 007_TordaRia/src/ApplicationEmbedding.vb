''' <summary>
''' Takes a running process found by name through ProcessAquisition, places its main window inside a
''' panel, strips the &amp;HCB0000 style bits from that window and keeps it sized to the panel. The
''' constructor hooks the form's FormClosing and the panel's Resize to this class, acquires the
''' process, then sizes the window once. On closing, ReleaseProcessToDesktop decides between two
''' outcomes: the window is handed back to the desktop with those bits restored, or it is left where
''' it is.
''' </summary>
Public Class ApplicationEmbedding

        ''' <summary>
        ''' Read only when the parent form closes, so setting the property any time before then
        ''' still decides whether the window is released.
        ''' </summary>
        Private bReleaseProcessToDesktop As Boolean

        ''' <summary>
        ''' Offsets used by ResizeProcess: the left and top values are the window position, and the
        ''' right and bottom values are added to the panel's width and height.
        ''' </summary>
        Private iXLeft As Integer
        Private iXRight As Integer
        Private iYBottom As Integer
        Private iYTop As Integer
        Private oPanelContainer As System.Windows.Forms.Panel
        Private oParentForm As System.Windows.Forms.Form
        ''' <summary>
        ''' Holds the acquired process. It stays Nothing when acquisition failed, and then the
        ''' resize and release handlers do nothing with it.
        ''' </summary>
        Private oProcAq As ProcessAquisition
        Private oProcAquisition As ProcessAquisition
        Private sProcessName As String = ""

#Region "Application Properties"

        Public Property ReleaseProcessToDesktop() As Boolean
            Get
                Return Me.bReleaseProcessToDesktop
            End Get
            Set(ByVal value As Boolean)
                Me.bReleaseProcessToDesktop = value
            End Set
        End Property

#End Region

#Region "Methods and obsolete coding"
        'function declarations
        Private Declare Function GetWindowLong Lib "user32" Alias "GetWindowLongA" (ByVal hwnd As Integer, ByVal nIndex As Integer) As Integer
        Private Declare Function SetWindowLong Lib "user32" Alias "SetWindowLongA" (ByVal hwnd As Integer, ByVal nIndex As Integer, ByVal dwNewLong As Integer) As Integer
        Private Declare Function SetWindowPos Lib "user32" (ByVal hwnd As Integer, ByVal hwndInsertAfter As Integer, ByVal X As Integer, ByVal Y As Integer, ByVal cx As Integer, ByVal cy As Integer, ByVal wFlags As Integer) As Integer

        Public Sub New(ByVal ParentForm As System.Windows.Forms.Form, ByVal ProcessName As String, _
                      ByVal PanelContainer As System.Windows.Forms.Panel, ByVal ReleaseProcessToDesktop As Boolean, Optional ByVal XLeft As Integer = -12, _
                      Optional ByVal YTop As Integer = -4, Optional ByVal XRight As Integer = 14, Optional ByVal YBottom As Integer = 35)
            'create local references
            oParentForm = ParentForm
            sProcessName = ProcessName
            oPanelContainer = PanelContainer
            Me.bReleaseProcessToDesktop = ReleaseProcessToDesktop
            iXLeft = XLeft
            iYTop = YTop
            iXRight = XRight
            iYBottom = YBottom

            'add handlers
            AddHandler ParentForm.FormClosing, AddressOf ReleaseProcess
            AddHandler oPanelContainer.Resize, AddressOf ResizeProcess

            'catch the process
            CatchProcess()
            ' Sizes the window immediately, because the Resize event fires only on later changes
            ' to the panel size.
            ResizeProcess(oPanelContainer, Nothing)
        End Sub

        Private Sub CatchProcess()
            ' Any exception from acquisition or frame hiding is swallowed. If the process had
            ' already been acquired when the failure happened, it is released to the desktop and
            ' dropped so later handlers skip it.
            Try
                'catch the fllex application and embed it into the panel

                oProcAq = New ProcessAquisition(sProcessName, CType(oPanelContainer, System.Windows.Forms.Control))

                'hide the application frame
                HideApplicationFrame(oProcAq.ApplicationProcess)
            Catch ex As Exception

                'certain error occured
                If (Not oProcAq Is Nothing) Then
                    'destroy object
                    oProcAq.ReleaseProcessToDesktop()
                    oProcAq = Nothing
                End If
            End Try
        End Sub
        ''' <summary>
        ''' Reads the window style at index -16, clears the Remove bits, sets the Add bits and
        ''' writes the result back. For example, a style of &amp;H10CB0000 with Remove &amp;HCB0000
        ''' and Add 0 becomes &amp;H10000000.
        ''' </summary>
        Private Sub ModifyStyle(ByVal HWND As Integer, ByVal Remove As Integer, ByVal Add As Integer)
            Dim lStyle As Long
            Dim lStyleAdd As Long
            Dim lSyleNew As Long

            'get the current style
            lStyle = GetWindowLong(HWND, -16)

            lStyleAdd = lStyle And Not (Remove)

            lSyleNew = lStyleAdd Or Add

            SetWindowLong(HWND, -16, CInt(lSyleNew))


        End Sub
        Private Sub ReleaseProcess(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
            If (Not oProcAq Is Nothing) Then
                'destroy object only if we should release first
                If (bReleaseProcessToDesktop) Then
                    ' The frame bits are restored after the release so the window gets them back
                    ' on the desktop. When release is off, the process stays embedded and the
                    ' object is kept.
                    oProcAq.ReleaseProcessToDesktop()
                    ShowApplicationFrame(oProcAq.ApplicationProcess)
                    oProcAq = Nothing
                End If

                oProcAquisition = Nothing
            End If
        End Sub

        Private Sub ResizeProcess(ByVal sender As Object, ByVal e As System.EventArgs)
            'call the ApplicationSizeToParent value to affect a resize of the fillex application
            If (Not oProcAquisition Is Nothing) Then oProcAquisition.SetApplicationSizeToParent()

            If (Not oProcAq Is Nothing) Then
                'an application was loaded from the panel
                Try
                    ' With the default offsets and an 800 by 600 panel, the window is placed at
                    ' -12,-4 with a size of 814 by 635. Any failure while reading the handle or
                    ' positioning the window is ignored.
                    SetWindowPos(oProcAq.ApplicationProcess.MainWindowHandle.ToInt32, 0, iXLeft, iYTop, oPanelContainer.Width + iXRight, oPanelContainer.Height + iYBottom, 16)
                Catch ex As Exception

                End Try
            End If
        End Sub

        Private Sub ShowApplicationFrame(ByVal ProdProcess As System.Diagnostics.Process)
            If (Not ProdProcess Is Nothing) Then
                ModifyStyle(ProdProcess.MainWindowHandle.ToInt32, 0, &HCB0000)
            End If
        End Sub
        Private Sub HideApplicationFrame(ByVal ProdProcess As System.Diagnostics.Process)
            If (Not ProdProcess Is Nothing) Then
                ModifyStyle(ProdProcess.MainWindowHandle.ToInt32, &HCB0000, 0)
            End If
        End Sub
#End Region
End Class
