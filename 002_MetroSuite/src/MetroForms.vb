' Defines a style enum and a Features class that reports a fixed version string and opens an about
' window in German or English. GetInformation picks the form class by language, creates a new
' instance and shows it without blocking. Each about form builds all of its controls in code
' inside OnLoad, wires the link and close handlers, and only then lets the base OnLoad raise Load.
' Window size is held at 300 x 480 because the SetBoundsCore override swaps that size into every
' bounds change, and OnShown applies it once more after the base shown handling.
Imports MetroSuite.ControlExtensionCollection
Imports System.ComponentModel
Imports System.Runtime.InteropServices

Public Enum aStyle

    Light

    Dark

    Soap

    Costum

End Enum

#Region "Features der MetroSuite"
''' <summary>Gibt Auskunft über die Suite</summary>
Public Class Features

    Public Enum Language
        German
        English
    End Enum

#Region "Properties"
    ''' <summary>
    ''' An instance property, while GetInformation is Shared, so a caller needs a Features object to
    ''' read the version.
    ''' </summary>
    Public ReadOnly Property Version() As String
        Get
            Return "1.6.4.1"
        End Get
    End Property
#End Region

#Region "MsgBox"

    ''' <summary>Zeigt das Info-Fenster der Suite an
    ''' </summary>
    ''' <param name="lLanguage">Sprache des Info-Fensters</param>
    Public Shared Sub GetInformation(Optional ByVal lLanguage As Language = Language.German)

        ' Only German and English have a branch; any other Language value, such as a cast integer,
        ' shows no window.
        If lLanguage = Language.German Then

            ' Each call builds a new form, so calling twice opens two windows. Show is non-modal,
            ' so the method returns at once.
            Dim aboutForm As New frmAbout

            If aboutForm Is Nothing OrElse aboutForm.IsDisposed Then
                aboutForm = New frmAbout
            End If

            If Not aboutForm.Visible Then
                aboutForm.Show()
            End If

        ElseIf lLanguage = Language.English Then

            Dim aboutForm As New frmAboutE

            If aboutForm Is Nothing OrElse aboutForm.IsDisposed Then
                aboutForm = New frmAboutE
            End If

            If Not aboutForm.Visible Then
                aboutForm.Show()
            End If

        End If

    End Sub

    ''' <summary>
    ''' German about window whose layout is built entirely in OnLoad instead of a designer file.
    ''' </summary>
    Public Class frmAbout : Inherits MetroForm

#Region "Formlifecycle"

        ' Auf die Methode Form.OnLoad zurückgreifen
        Protected Overrides Sub OnLoad(e As System.EventArgs)

#Region "Labels etc definieren"
            ' These are locals, but adding them to Me.Controls below keeps them alive with the
            ' form, and they are disposed together with it.
            Dim metroSig As New PictureBox
            Dim lblBody As New Label
            Dim lblAbout As New Label
            Dim lblSource As New Label
            Dim lblGather As New Label
            Dim lblDate As New Label
            Dim Sidebar As New Panel
            Dim btnClose As New MetroButton

#End Region

#Region "Form"
            ' Set before MyBase.OnLoad so that the form is configured when Load handlers run.
            Me.StartPosition = FormStartPosition.CenterScreen
            Me.MaximizeBox = False
            Me.MinimizeBox = False
            Me.Text = "MetroSuite von Jan Beispiel"
            ' This assignment passes through the SetBoundsCore override, which forces 300 x 480
            ' whatever is requested here.
            Me.Size = New Drawing.Size(300, 480)
            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedSingle
#End Region

#Region "Labels & Controls"

            ' Content sits at x = 30 with width 240, leaving a 30 pixel margin on each side of the
            ' 300 pixel wide form.
            metroSig.Size = New Size(240, 60)
            metroSig.BackgroundImage = My.Resources.MetroControlsSigNoShadow
            metroSig.BackgroundImageLayout = ImageLayout.Zoom
            metroSig.Location = New Point(30, 25)

            ' The two vbNewLine values put a blank line between the sentences; the 80 pixel label
            ' height leaves room for the wrapped text.
            lblBody.Text = "Dieses Programm benutzt die externen .NET Controls der MetroSuite von Jan Beispiel." + vbNewLine + vbNewLine + _
                "Sie können die .dll auf folgenden Websites finden:"
            lblBody.Font = New Font("Segoe UI", 9)
            lblBody.ForeColor = Color.FromArgb(153, 153, 153)
            lblBody.Location = New Point(30, 100)
            lblBody.Size = New Size(240, 80)

            lblAbout.Text = "Beitrag auf www.vb-paradise.de"
            lblAbout.Font = New Font("Segoe UI", 9)
            lblAbout.ForeColor = Color.FromArgb(34, 180, 255)
            lblAbout.Location = New Point(30, 180)
            lblAbout.Size = New Size(240, 20)
            lblAbout.Cursor = Cursors.Hand
            ' A click runs OnClickVBP, which opens a web page through the shell.
            AddHandler lblAbout.Click, AddressOf OnClickVBP

            lblSource.Text = "Beitrag auf www.projects.example"
            lblSource.Font = New Font("Segoe UI", 9)
            lblSource.ForeColor = Color.FromArgb(34, 180, 255)
            lblSource.Location = New Point(30, 200)
            lblSource.Size = New Size(240, 15)
            lblSource.Cursor = Cursors.Hand
            AddHandler lblSource.Click, AddressOf OnClickOC

            ' Rows sit at y = 200, 215 and 230 with heights of 15, so the link, the note and the
            ' date stack with no gap.
            lblGather.Text = "(Website noch im Aufbau!)"
            lblGather.Font = New Font("Segoe UI", 9)
            lblGather.ForeColor = Color.FromArgb(153, 153, 153)
            lblGather.Location = New Point(30, 215)
            lblGather.Size = New Size(240, 15)

            lblDate.Text = "Stand: 10.08.2013"
            lblDate.Font = New Font("Segoe UI", 8)
            lblDate.ForeColor = Color.FromArgb(86, 86, 86)
            lblDate.Location = New Point(30, 230)
            lblDate.Size = New Size(240, 20)

            ' Starts at y = 180 and is 40 high, so the 3 pixel bar runs beside the two link rows
            ' (180 to 220) at the left edge.
            Sidebar.Location = New Point(0, 180)
            Sidebar.Size = New Size(3, 40)
            Sidebar.BackColor = Color.FromArgb(52, 189, 49)

            btnClose.Text = "Schließen"
            ' Only the location is set; the button width comes from MetroButton's defaults.
            btnClose.Location = New Point(165, 260)
            AddHandler btnClose.Click, AddressOf OnClickClose

#End Region

#Region "Hinzufügen"
            Me.Controls.Add(metroSig)
            Me.Controls.Add(lblBody)
            Me.Controls.Add(lblAbout)
            Me.Controls.Add(lblSource)
            Me.Controls.Add(lblGather)
            Me.Controls.Add(lblDate)
            Me.Controls.Add(btnClose)
            Me.Controls.Add(Sidebar)
#End Region

            ' Called last, so the Load event fires after all controls have been added.
            MyBase.OnLoad(e) ' Ausführen des Base Events

        End Sub

        ''' <summary>
        ''' Runs the base handling first, then applies the fixed size again once the window is on
        ''' screen.
        ''' </summary>
        Protected Overrides Sub OnShown(ByVal e As System.EventArgs)
            MyBase.OnShown(e)

            Me.Size = New Drawing.Size(300, 480)
            ' Passes the current location, so the position stays the same, and the override still
            ' replaces the width and height with 300 and 480.
            Me.SetBoundsCore(Me.Location.X, Me.Location.Y, 300, 480, BoundsSpecified.Size)

        End Sub

        ''' <summary>
        ''' Base SetBoundsCore always gets 300 x 480, so a size change routed through this method
        ''' cannot resize the window. This is what holds the window fixed.
        ''' </summary>
        Protected Overrides Sub SetBoundsCore(ByVal x As Integer, ByVal y As Integer,
                                              ByVal width As Integer, ByVal height As Integer,
                                              ByVal specified As System.Windows.Forms.BoundsSpecified)

#Region "Verhindere manuelle vergrößerung bzw. steuerung über die API (Vorsicht)"
#If True Then
            ' x, y and specified pass through unchanged, so moving the window still works, but a
            ' request for 500 x 600 becomes 300 x 480. With #If True this call is always compiled
            ' in.
            MyBase.SetBoundsCore(x, y, 300, 480, specified)
#End If
#End Region

        End Sub
#End Region

#Region "Events"
        Protected Sub OnClickVBP(sender As System.Object, e As System.EventArgs)
            ' Starting a URL through Process.Start hands it to the system's default handler,
            ' normally the browser.
            System.Diagnostics.Process.Start("http://www.vb-paradise.de/sonstiges/showroom-testcenter/libraries-controls/81271-metrosuite-update-08-02-2013-holt-euch-den-modernen-windows-8-style/")
        End Sub
        Protected Sub OnClickOC(sender As System.Object, e As System.EventArgs)
        End Sub
        Protected Sub OnClickClose(sender As System.Object, e As System.EventArgs)
            ' Close on a form shown with Show also disposes it, so the instance cannot be shown
            ' again.
            Close()
        End Sub
#End Region

    End Class
#End Region

    ''' <summary>
    ''' English version of frmAbout with the same layout, coordinates and handlers, and translated
    ''' texts.
    ''' </summary>
    Public Class frmAboutE : Inherits MetroForm

#Region "Formlifecycle"

        ' Auf die Methode Form.OnLoad zurückgreifen
        Protected Overrides Sub OnLoad(e As System.EventArgs)

#Region "Labels etc definieren"
            ' As in frmAbout, these locals live on through Me.Controls and are disposed with the
            ' form.
            Dim metroSig As New PictureBox
            Dim lblBody As New Label
            Dim lblAbout As New Label
            Dim lblSource As New Label
            Dim lblGather As New Label
            Dim lblDate As New Label
            Dim Sidebar As New Panel
            Dim btnClose As New MetroButton

#End Region

#Region "Form"
            Me.StartPosition = FormStartPosition.CenterScreen
            Me.MaximizeBox = False
            Me.MinimizeBox = False
            Me.Text = "MetroSuite by Jan Beispiel"
            Me.Size = New Drawing.Size(300, 480)
            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedSingle
#End Region

#Region "Labels & Controls"

            metroSig.Size = New Size(240, 60)
            metroSig.BackgroundImage = My.Resources.MetroControlsSigNoShadow
            metroSig.BackgroundImageLayout = ImageLayout.Zoom
            metroSig.Location = New Point(30, 25)

            lblBody.Text = "This program uses the external .NET Controls of the Metro suite by Jan Beispiel." + vbNewLine + vbNewLine + _
                "You can find and download the .dll here:"
            lblBody.Font = New Font("Segoe UI", 9)
            lblBody.ForeColor = Color.FromArgb(153, 153, 153)
            lblBody.Location = New Point(30, 100)
            lblBody.Size = New Size(240, 80)

            ' Same position, colour and hand cursor as the German link, so the Sidebar bar lines
            ' up with the same rows.
            lblAbout.Text = "Thread at www.vb-paradise.de"
            lblAbout.Font = New Font("Segoe UI", 9)
            lblAbout.ForeColor = Color.FromArgb(34, 180, 255)
            lblAbout.Location = New Point(30, 180)
            lblAbout.Size = New Size(240, 20)
            lblAbout.Cursor = Cursors.Hand
            AddHandler lblAbout.Click, AddressOf OnClickVBP

            lblSource.Text = "Thread at www.projects.example"
            lblSource.Font = New Font("Segoe UI", 9)
            lblSource.ForeColor = Color.FromArgb(34, 180, 255)
            lblSource.Location = New Point(30, 200)
            lblSource.Size = New Size(240, 15)
            lblSource.Cursor = Cursors.Hand
            AddHandler lblSource.Click, AddressOf OnClickOC

            lblGather.Text = "(Website under construction!)"
            lblGather.Font = New Font("Segoe UI", 9)
            lblGather.ForeColor = Color.FromArgb(153, 153, 153)
            lblGather.Location = New Point(30, 215)
            lblGather.Size = New Size(240, 15)

            lblDate.Text = "Updated: 10.08.2013"
            lblDate.Font = New Font("Segoe UI", 8)
            lblDate.ForeColor = Color.FromArgb(86, 86, 86)
            lblDate.Location = New Point(30, 230)
            lblDate.Size = New Size(240, 20)

            Sidebar.Location = New Point(0, 180)
            Sidebar.Size = New Size(3, 40)
            Sidebar.BackColor = Color.FromArgb(52, 189, 49)

            btnClose.Text = "Close"
            btnClose.Location = New Point(165, 260)
            AddHandler btnClose.Click, AddressOf OnClickClose

#End Region

#Region "Hinzufügen"
            Me.Controls.Add(metroSig)
            Me.Controls.Add(lblBody)
            Me.Controls.Add(lblAbout)
            Me.Controls.Add(lblSource)
            Me.Controls.Add(lblGather)
            Me.Controls.Add(lblDate)
            Me.Controls.Add(btnClose)
            Me.Controls.Add(Sidebar)
#End Region

            ' Called after the controls are added, so Load handlers see the finished layout.
            MyBase.OnLoad(e) ' Ausführen des Base Events

        End Sub

        Protected Overrides Sub OnShown(ByVal e As System.EventArgs)
            MyBase.OnShown(e)

            ' Only the Size property is set here; it still goes through SetBoundsCore and so ends
            ' at 300 x 480.
            Me.Size = New Drawing.Size(300, 480)
        End Sub

        Protected Overrides Sub SetBoundsCore(ByVal x As Integer, ByVal y As Integer,
                                              ByVal width As Integer, ByVal height As Integer,
                                              ByVal specified As System.Windows.Forms.BoundsSpecified)

#Region "Verhindere manuelle vergrößerung bzw. steuerung über die API (Vorsicht)"
#If True Then
            ' Keeps the position and the specified flags and replaces any width and height with
            ' 300 x 480.
            MyBase.SetBoundsCore(x, y, 300, 480, specified)
#End If
#End Region

        End Sub
#End Region

#Region "Events"
        Protected Sub OnClickVBP(sender As System.Object, e As System.EventArgs)
            ' Opens the page in the default handler, as in the German form.
            System.Diagnostics.Process.Start("http://www.vb-paradise.de/sonstiges/showroom-testcenter/libraries-controls/81271-metrosuite-update-08-02-2013-holt-euch-den-modernen-windows-8-style/")
        End Sub
        Protected Sub OnClickOC(sender As System.Object, e As System.EventArgs)
        End Sub
        Protected Sub OnClickClose(sender As System.Object, e As System.EventArgs)
            ' Closing a non-modal form disposes it together with all the controls added in OnLoad.
            Close()
        End Sub
#End Region

    End Class

End Class
#End Region
