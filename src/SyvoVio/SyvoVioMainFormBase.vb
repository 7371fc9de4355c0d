' Base form with a top panel holding a fixed logo, an optional scaled customer logo and name and
' version labels, and a bottom panel with OK, Cancel and a progress bar. PositionControls
' recomputes the layout on Load, on Resize and whenever the customer logo changes. The Extension
' properties store a value and update their control at once. At runtime, Load installs
' process-wide exception handlers that forward to TELNODOR.Instance, and FormClosed calls
' DisconnectCom.
Option Explicit On
Option Strict On

Namespace SyvoVio
Public Class SyvoVioMainFormBase
    ''' <summary>
    ''' These fields are public, so assigning them directly skips the visibility update done by the
    ''' properties. Shown reads them again, so the panels still match the stored values when the
    ''' form appears.
    ''' </summary>
    Public blnExtensionShowTopPanel As Boolean = True
    Public blnExtensionShowBottomPanel As Boolean = True
    Public blnExtensionShowProgress As Boolean = True
    Public imgExtensionCustomerLogo As System.Drawing.Image = Nothing

    Public Property ExtensionShowTopPanel() As Boolean
        Get
            Return blnExtensionShowTopPanel
        End Get
        Set(ByVal value As Boolean)
            blnExtensionShowTopPanel = value
            If blnExtensionShowTopPanel = True Then
                pnlTopPanel.Visible = True
            Else
                pnlTopPanel.Visible = False
            End If
        End Set
    End Property

    Public Property ExtensionShowBottomPanel() As Boolean
        Get
            Return blnExtensionShowBottomPanel
        End Get
        Set(ByVal value As Boolean)
            blnExtensionShowBottomPanel = value
            If blnExtensionShowBottomPanel = True Then
                pnlBottomPanel.Visible = True
            Else
                pnlBottomPanel.Visible = False
            End If
        End Set
    End Property

    Public Property ExtensionShowProgress() As Boolean
        Get
            Return blnExtensionShowProgress
        End Get
        Set(ByVal value As Boolean)
            blnExtensionShowProgress = value
            If blnExtensionShowProgress = True Then
                pbBottomPanelProgress.Visible = True
            Else
                pbBottomPanelProgress.Visible = False
            End If
        End Set
    End Property

    Public Property ExtensionCustomerLogo() As System.Drawing.Image
        Get
            Return imgExtensionCustomerLogo
        End Get
        Set(ByVal value As System.Drawing.Image)
            ' A null image clears both the stored copy and the picture box. PositionControls then
            ' puts the customer logo on the fixed logo's spot and widens the labels.
            If IsNothing(value) Then
                imgExtensionCustomerLogo = Nothing
                pctbxTopPanelCustomerLogo.Image = Nothing
            Else
                imgExtensionCustomerLogo = DirectCast(value.Clone, Image)

                ' The smaller of the two ratios is applied to width only, then one pixel is added
                ' and the result is capped at the fixed logo's width. For example, a 100x50 box
                ' and a 50x100 image give ratios 2 and 0.5, so width = 50*0.5+1 = 26. The height
                ' is not changed.
                Dim dblWidth As Double = pctbxTopPanelLogo.Width / imgExtensionCustomerLogo.Width
                Dim dblHeight As Double = pctbxTopPanelLogo.Height / imgExtensionCustomerLogo.Height
                If dblWidth > dblHeight Then
                    pctbxTopPanelCustomerLogo.Width = CInt(imgExtensionCustomerLogo.Width * dblHeight + 1)
                Else
                    pctbxTopPanelCustomerLogo.Width = CInt(imgExtensionCustomerLogo.Width * dblWidth + 1)
                End If
                If pctbxTopPanelCustomerLogo.Width > pctbxTopPanelLogo.Width Then pctbxTopPanelCustomerLogo.Width = pctbxTopPanelLogo.Width

                ' The picture box gets its own clone, separate from the one kept in the field.
                pctbxTopPanelCustomerLogo.Image = DirectCast(value.Clone, Image)
            End If
            PositionControls()
        End Set
    End Property

    ''' <summary>
    ''' Right-aligns the fixed logo 4 pixels from the panel edge and puts the customer logo 4 pixels
    ''' to its left, or on the same spot when there is no image. Both labels get the remaining
    ''' width. OK sits 7 pixels from the bottom edge, with Cancel 6 pixels left of it.
    ''' </summary>
    Private Sub PositionControls()
        pnlTopPanel.Invalidate()

        pctbxTopPanelLogo.Left = pnlTopPanel.Width - pctbxTopPanelLogo.Width - 4

        If IsNothing(pctbxTopPanelCustomerLogo.Image) Then
            pctbxTopPanelCustomerLogo.Left = pctbxTopPanelLogo.Left

            lblTopPanelExtensionName.Width = pnlTopPanel.Width - pctbxTopPanelLogo.Width - 15
            lblTopPanelExtensionVersion.Width = lblTopPanelExtensionName.Width
        Else
            pctbxTopPanelCustomerLogo.Left = pctbxTopPanelLogo.Left - pctbxTopPanelCustomerLogo.Width - 4

            lblTopPanelExtensionName.Width = pnlTopPanel.Width - pctbxTopPanelLogo.Width - pctbxTopPanelCustomerLogo.Width - 20
            lblTopPanelExtensionVersion.Width = lblTopPanelExtensionName.Width
        End If

        bttnBottomPanelOK.Left = pnlBottomPanel.Width - bttnBottomPanelOK.Width - 7
        bttnBottomPanelCancel.Left = bttnBottomPanelOK.Left - bttnBottomPanelCancel.Width - 6
    End Sub

    ''' <summary>
    ''' Layout runs even in the designer, but the exit code reset and the handler registration
    ''' happen only at runtime. With DebugMode on, unhandled exceptions are not routed to
    ''' RaiseUnhandledExceptionError.
    ''' </summary>
    Private Sub SyvoVioMainFormBase_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        PositionControls()

        If Me.DesignMode Then Exit Sub

        System.Environment.ExitCode = 0

        If Not Me.DesignMode And Not TELNODOR.Instance.DebugMode Then
            AddHandler System.AppDomain.CurrentDomain.UnhandledException, AddressOf UnhandledExceptionHandler
            AddHandler System.Windows.Forms.Application.ThreadException, AddressOf UnhandledThreadExceptionHandler
        End If
    End Sub

    Private Sub SyvoVioMainFormBase_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        If blnExtensionShowTopPanel = True Then
            pnlTopPanel.Visible = True
        Else
            pnlTopPanel.Visible = False
        End If

        If blnExtensionShowProgress = True Then
            pbBottomPanelProgress.Visible = True
        Else
            pbBottomPanelProgress.Visible = False
        End If

        ' In the designer only the styling is applied. Otherwise, name and version go into the top
        ' panel labels under a fixed caption, or into the caption itself when the top panel is
        ' hidden.
        If Me.DesignMode Then
            FormStyle.ChangeLookAndFeel(Me)
        ElseIf blnExtensionShowTopPanel Then
            Me.Text = "DalnoRen uitbreiding"
            lblTopPanelExtensionName.Text = TELNODOR.EXTENSION_NAME
            lblTopPanelExtensionVersion.Text = "Versie " & TELNODOR.EXTENSION_VERSION
        Else
            Me.Text = TELNODOR.EXTENSION_NAME & " - Versie " & TELNODOR.EXTENSION_VERSION
        End If
    End Sub

    ''' <summary>
    ''' Both handlers pass the exception on to RaiseUnhandledExceptionError. This one casts
    ''' ExceptionObject to Exception first.
    ''' </summary>
    Private Sub UnhandledExceptionHandler(sender As Object, e As UnhandledExceptionEventArgs)
        If Me.DesignMode Then Exit Sub

        TELNODOR.Instance.RaiseUnhandledExceptionError(DirectCast(e.ExceptionObject, Exception))
    End Sub
    Private Sub UnhandledThreadExceptionHandler(sender As Object, e As Threading.ThreadExceptionEventArgs)
        If Me.DesignMode Then Exit Sub

        TELNODOR.Instance.RaiseUnhandledExceptionError(e.Exception)
    End Sub

    ''' <summary>
    ''' For this event the sender is the form itself, so each added control restyles the whole form
    ''' tree, not just the new control.
    ''' </summary>
    Private Sub SyvoVioMainFormBase_ControlAdded(sender As Object, e As System.Windows.Forms.ControlEventArgs) Handles Me.ControlAdded
        FormStyle.ChangeLookAndFeel(DirectCast(sender, Control))
    End Sub

    Private Sub bttnBottomPanelCancel_Click(sender As Object, e As EventArgs) Handles bttnBottomPanelCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Errors from DisconnectCom are reported through RaiseUnhandledExceptionError rather than
    ''' escaping the close event.
    ''' </summary>
    Private Sub SyvoVioMainFormBase_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        If Me.DesignMode Then Exit Sub

        Try
            TELNODOR.Instance.DisconnectCom()
        Catch ex As Exception
            TELNODOR.Instance.RaiseUnhandledExceptionError(ex)
        End Try
    End Sub

    Private Sub SyvoVioMainFormBase_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        PositionControls()
    End Sub
End Class
End Namespace
