Imports DALDEDEX.Antivirus_5.My

''' <summary>
''' The program as it joins itself: My.Application starts Form1, and Form1 and Form2 are the
''' default instances that My.Forms hands out.
''' </summary>
Public Class ProgramTests

    <Fact>
    Public Sub StartListsThePathsItWasGivenInListBox4()
        Dim listed As New List(Of Object)
        AddHandler MyProject.Forms.Form1.Shown, Sub(sender, e)
                                                    listed.AddRange(MyProject.Forms.Form1.ListBox4.Items.Cast(Of Object))
                                                    MyProject.Forms.Form1.Close()
                                                End Sub
        MyProject.Application.Run({"/tmp/one.exe", "/tmp/two.exe"})
        Assert.Equal({"/tmp/one.exe", "/tmp/two.exe"}, listed)
    End Sub

    ''' <summary>
    ''' Lists path in Form1, picks it (or nothing) and double-clicks it; once Form2 is up, notes
    ''' the path it shows and whether the file still exists, then closes it with close, as a user
    ''' would. A message box on the way is noted and answered. Returns what was noted. A dialog that
    ''' stays open is closed here, and fails the test.
    ''' </summary>
    Private Function Pick(ByVal path As String, ByVal picked As Boolean, ByVal close As Action(Of DALDEDEX.Antivirus_5.Form2)) As (Shown As String, Existed As Boolean, Told As String)
        Dim form1 = MyProject.Forms.Form1
        form1.Show()
        form1.ListBox4.Items.Add(path)
        form1.ListBox4.SelectedIndex = If(picked, form1.ListBox4.Items.Count - 1, -1)
        Dim shown As String = Nothing, existed As Boolean, told As String = Nothing, ticks = 0
        Dim timer As New Timer With {.Interval = 20}
        AddHandler timer.Tick, Sub()
                                   If Not MyProject.Forms.Form2.Visible Then Return
                                   ticks += 1
                                   If ticks = 1 Then
                                       shown = MyProject.Forms.Form2.TextBox1.Text
                                       existed = IO.File.Exists(path)
                                       close(MyProject.Forms.Form2)
                                   ElseIf ticks = 25 Then
                                       MyProject.Forms.Form2.Close()
                                   End If
                               End Sub
        ' The dialog's tick waits while its message box is up, so another timer answers that box.
        Dim answer As New Timer With {.Interval = 20}
        AddHandler answer.Tick, Sub()
                                    Dim box = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.GetType().DeclaringType Is GetType(MessageBox))
                                    If box IsNot Nothing Then told = box.Text : box.Close()
                                End Sub
        timer.Start() : answer.Start()
        Raise(form1.ListBox4, "OnDoubleClick", EventArgs.Empty)
        timer.Stop() : answer.Stop()
        Assert.True(ticks = 1, "Form2 stayed open after it was closed")
        Return (shown, existed, told)
    End Function

    Private Sub PressTheButton(ByVal form2 As DALDEDEX.Antivirus_5.Form2)
        Raise(form2.MetroButton1, "OnClick", EventArgs.Empty)
    End Sub

    <Fact>
    Public Sub PickingAnEntryShowsItsPathInForm2WhichRemovesTheFileAndASecondPickWorksTheSame()
        For Each file In {IO.Path.GetTempFileName(), IO.Path.GetTempFileName()}
            Dim noted = Pick(file, True, AddressOf PressTheButton)
            Assert.Equal(file, noted.Shown)
            Assert.False(noted.Existed)
            Assert.False(IO.File.Exists(file))
        Next
    End Sub

    <Fact>
    Public Sub AMissingPathOrNoPickGivesNoErrorAndTheButtonStillCloses()
        Assert.Equal("/tmp/no-such-virus.exe", Pick("/tmp/no-such-virus.exe", True, AddressOf PressTheButton).Shown)
        Assert.Equal("", Pick(IO.Path.GetTempFileName(), False, AddressOf PressTheButton).Shown)
    End Sub

    <Fact>
    Public Sub AFileThatCannotBeRemovedIsReportedBeforeTheButtonCloses()
        ' Not even root may remove a file of /proc.
        Dim noted = Pick("/proc/version", True, AddressOf PressTheButton)
        Assert.NotNull(noted.Told)
        Assert.Null(Pick(IO.Path.GetTempFileName(), True, AddressOf PressTheButton).Told)
    End Sub

    <Fact>
    Public Sub TheDialogsControlBoxClosesIt()
        Pick(IO.Path.GetTempFileName(), True, Sub(form2) Raise(form2.MetroControlBox1, "OnMouseUp", Mouse(90, 12)))
    End Sub

End Class
