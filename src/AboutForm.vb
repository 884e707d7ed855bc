Imports System.Runtime.InteropServices

Public Class AboutForm

    ''' <summary>
    ''' Opacity added on each timer tick; with 0.05 the fade from 0 takes about 20 ticks, so its
    ''' length also depends on the timer's interval.
    ''' </summary>
    Private fadeStep As Double = 0.05
    Private isDragging As Boolean = False
    Private dragStartPoint As Point

    ''' <summary>
    ''' Posting WM_NCLBUTTONDOWN with HTCAPTION tells Windows the left button went down on the
    ''' caption bar, which starts its built-in window move.
    ''' </summary>
    Private Const WM_NCLBUTTONDOWN = &HA1
    Private Const HTCAPTION = 2

    Private Declare Function ReleaseCapture Lib "user32.dll" () As Boolean
    Private Declare Function SendMessage Lib "user32.dll" (
    ByVal hWnd As IntPtr,
    ByVal msg As Integer,
    ByVal wParam As Integer,
    ByVal lParam As Integer) As Boolean

    '========================================
    'FORM LOAD
    '========================================
    Private Sub AboutForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        'Set the form icon using the icon from resources.

        Dim bmp As Bitmap = My.Resources.icon
        ' GetHicon creates a native icon handle from the resource bitmap, and Icon.FromHandle
        ' wraps that handle as the form's icon.
        Dim hIcon As IntPtr = bmp.GetHicon()
        Me.Icon = Icon.FromHandle(hIcon)

        Try

            ' Opacity starts at zero so the window stays invisible until the timer's ticks raise
            ' it.
            Opacity = 0
            fadeTimer.Start()

            'Static version (current)
            lblVersion.Text = "Version 4.0.0"

            '========================================
            'AUTHOR + COMPANY INFO
            '========================================
            lblAuthor.Text = "Developed by Dravoto Systems"
            lblCompany.Text = "© " & DateTime.Now.Year.ToString & " Dravoto Technologies"

            '========================================
            'SYSTEM INFO
            '========================================
            lblSystemInfo.Text =
                "Machine: " & Environment.MachineName & vbCrLf &
                "User: " & Environment.UserName & vbCrLf &
                "OS: " & Environment.OSVersion.ToString()

        Catch ex As Exception
            ' An exception in any label assignment is reported with its message, and the form
            ' still opens.
            MessageBox.Show("Error loading About screen: " & ex.Message)
        End Try

    End Sub

    '========================================
    'FADE-IN EFFECT
    '========================================
    Private Sub fadeTimer_Tick(sender As Object, e As EventArgs) Handles fadeTimer.Tick

        ' The check comes before the addition, so the last step can overshoot 1; the Opacity
        ' setter clamps the value to 1, and the next tick sees 1 and stops the timer.
        If Opacity < 1 Then
            Opacity += fadeStep
        Else
            fadeTimer.Stop()
        End If

    End Sub

    '========================================
    'CLOSE BUTTON
    '========================================
    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    '========================================
    'WEBSITE LINK CLICK
    '========================================
    Private Sub linkWebsite_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles linkWebsite.LinkClicked

        Try
            ' UseShellExecute must be True so the shell opens the URL in the default browser
            ' instead of trying to run it as a program.
            Process.Start(New ProcessStartInfo With {
                .FileName = "https://zharahsystems.example",
                .UseShellExecute = True
            })
        Catch ex As Exception
            MessageBox.Show("Unable to open website.", "Error")
        End Try

    End Sub

    '========================================
    'DRAG FORM WITHOUT TITLE BAR
    '========================================
    Private Sub panelHeader_MouseDown(sender As Object, e As MouseEventArgs) Handles panelHeader.MouseDown
        ' The header panel, the main panel and the form all route their mouse-downs to EnableDrag,
        ' so a press on any of them starts a system move.
        EnableDrag()

    End Sub

    Private Sub panelMain_MouseDown(sender As Object, e As MouseEventArgs) Handles panelMain.MouseDown
        EnableDrag()
    End Sub

    Private Sub AboutForm_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown

        EnableDrag()
    End Sub

    ''' <summary>
    ''' Moves the form by the pointer's offset from dragStartPoint only while isDragging is set.
    ''' </summary>
    Private Sub AboutForm_MouseMove(sender As Object, e As MouseEventArgs) Handles Me.MouseMove, panelMain.MouseMove
        If isDragging Then
            Me.Location = New Point(
                Me.Location.X + (e.X - dragStartPoint.X),
                Me.Location.Y + (e.Y - dragStartPoint.Y))
        End If
    End Sub

    Private Sub AboutForm_MouseUp(sender As Object, e As MouseEventArgs) Handles Me.MouseUp, panelMain.MouseUp
        isDragging = False

    End Sub

    Private Sub EnableDrag()
        ' Capture is released first because the control that got the mouse-down still holds the
        ' mouse, and the caption message would not start a move.
        ReleaseCapture()
        SendMessage(Me.Handle, WM_NCLBUTTONDOWN, HTCAPTION, 0)
    End Sub

End Class
