''' <summary>
''' Drives the main window through its buttons and checks what it shows and writes to disk. Dialogs
''' raised by a button press are handled by Answer, whose timer closes message boxes (recording
''' their text in boxes) and fills in the file dialog. Choose and Grab build on Answer to pick a
''' file and extract its pictures. Input files are built from byte arrays, so the expected offsets
''' and sizes are known in advance. The window a test opens is kept in form so that Dispose can
''' close it.
''' </summary>
Public Class MainTests
    Implements IDisposable

    ''' <summary>
    ''' CreateDirectory also succeeds when the folder already exists, so every test and every run
    ''' share this folder, and nothing removes it afterwards.
    ''' </summary>
    Private ReadOnly dir As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "obml2pic-tests")).FullName
    ''' <summary>
    ''' Holds the text of each message box Answer closes, in order. xUnit makes a new instance for
    ''' each test, so the list starts empty.
    ''' </summary>
    Private ReadOnly boxes As New List(Of String)
    Private form As main

    ' Closes the window a test opened, so that only the started program's main is open in the start test.
    Public Sub Dispose() Implements IDisposable.Dispose
        form?.Dispose()
    End Sub

    ' Runs act while a timer answers the modal dialogs it opens: a message box is recorded and
    ' closed, and the open-file dialog is given the path file.
    Private Sub Answer(ByVal act As Action, Optional ByVal file As String = Nothing)
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               ' The list is copied first because closing a form changes
                               ' Application.OpenForms during the loop.
                               For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
                                   If f.GetType().Name = "MessageBoxForm" Then
                                       ' The box's text is read from a private field by
                                       ' reflection, because the form does not expose it.
                                       boxes.Add(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f))
                                       f.Close()
                                   ElseIf f.AcceptButton IsNot Nothing Then
                                       ' Searches all nested controls for the first editable
                                       ' drop-down combo box and types the path into it, as a user
                                       ' would.
                                       All(f).OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = file
                                       f.AcceptButton.PerformClick()
                                   End If
                               Next
                           End Sub
        ' Act blocks inside the modal dialog, so the timer must already be running. Its ticks then
        ' close the dialog, and act returns.
        t.Start()
        act()
        t.Stop()
    End Sub

    Private Shared Function All(ByVal c As Control) As IEnumerable(Of Control)
        ' Recurses depth-first, yielding each child's descendants before the child itself. The
        ' control c is not included.
        Return c.Controls.Cast(Of Control).SelectMany(Function(x) All(x).Concat({x}))
    End Function

    Private Shared Function Ctl(Of T As Control)(ByVal f As Form, ByVal name As String) As T
        ' Controls.Find searches nested controls too. If no control has the name, indexing throws;
        ' if the control is of another type, the cast throws.
        Return DirectCast(f.Controls.Find(name, True)(0), T)
    End Function

    Private Function Open() As main
        form = New main
        form.Show()
        Return form
    End Function

    ' Writes a file of the given bytes into the test folder and picks it with "...".
    Private Function Choose(ByVal f As main, ByVal name As String, ByVal data As Byte()) As String
        Dim file As String = Path.Combine(dir, name)
        IO.File.WriteAllBytes(file, data)
        Answer(Sub() Ctl(Of Button)(f, "selfile").PerformClick(), file)
        Return file
    End Function

    ''' <summary>
    ''' Forty bytes with values 1 to 40, used as filler between pictures and as a file with no
    ''' pictures.
    ''' </summary>
    Private Shared ReadOnly junk As Byte() = Enumerable.Range(1, 40).Select(Function(i) CByte(i)).ToArray()
    ''' <summary>
    ''' The JPEG sample is 4 + 40 + 2 = 46 bytes long.
    ''' </summary>
    Private Shared ReadOnly jpeg As Byte() = New Byte() {&HFF, &HD8, &HFF, &HE1}.Concat(junk).Concat(New Byte() {&HFF, &HD9}).ToArray()
    ''' <summary>
    ''' The PNG sample is 4 + 40 + 8 = 52 bytes long.
    ''' </summary>
    Private Shared ReadOnly png As Byte() = New Byte() {&H89, &H50, &H4E, &H47}.Concat(junk).Concat(New Byte() {&H49, &H45, &H4E, &H44, &HAE, &H42, &H60, &H82}).ToArray()

    ''' <summary>
    ''' The JPEG starts at offset 40. The PNG starts at 40 + 46 + 40 = 126. These are the offsets
    ''' the list view tests expect.
    ''' </summary>
    Private Shared ReadOnly page As Byte() = junk.Concat(jpeg).Concat(junk).Concat(png).Concat(junk).ToArray()

    ' Picks a file of the given bytes with "..." and presses "Grab pictures".
    Private Function Grab(ByVal f As main, ByVal name As String, ByVal data As Byte()) As String
        Dim file As String = Choose(f, name, data)
        Answer(Sub() Ctl(Of Button)(f, "grab").PerformClick())
        Return file
    End Function

    <Fact>
    Public Sub StartOpensMainWithGrabOff()
        Dim title As String = Nothing, grabOn As Boolean = True
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               Dim f As Form = Application.OpenForms.OfType(Of main).FirstOrDefault()
                               If f Is Nothing Then Return
                               t.Stop()
                               title = f.Text
                               grabOn = Ctl(Of Button)(f, "grab").Enabled
                               f.Close()
                           End Sub
        t.Start()
        ' Ticks run on this thread, so they fire only while the invoked entry point is processing
        ' window messages. Each tick polls until a main window exists, then closes it.
        GetType(main).Assembly.EntryPoint.Invoke(Nothing, {New String() {}})
        Assert.Equal("obml2pic beta", title)
        Assert.False(grabOn)
    End Sub

    <Fact>
    Public Sub ChooseShowsPathAndRefusesTinyFile()
        Dim f As main = Open()
        Dim file As String = Choose(f, "ok.obml", junk)
        Assert.Equal(file, Ctl(Of TextBox)(f, "infile").Text)
        Assert.True(Ctl(Of Button)(f, "grab").Enabled)
        ' Opening with FileShare.None throws while any other handle to the file is open, so this
        ' checks that choosing released the file.
        IO.File.Open(file, FileMode.Open, FileAccess.ReadWrite, FileShare.None).Dispose()

        ' A three-byte file, picked after a valid one, must be refused and must reset the path and
        ' the grab button.
        Choose(f, "tiny.obml", {1, 2, 3})
        Assert.Contains("Selected file is too small. Please select another file.", boxes)
        Assert.Equal("", Ctl(Of TextBox)(f, "infile").Text)
        Assert.False(Ctl(Of Button)(f, "grab").Enabled)
    End Sub

    <Fact>
    Public Sub GrabSavesEachPicture()
        Dim f As main = Open()
        Dim file As String = Grab(f, "page.obml", page)
        ' Pictures are saved beside the input, named with the input path plus an underscore, the
        ' picture's number and an extension.
        Assert.Equal(jpeg, IO.File.ReadAllBytes(file & "_1.jpg"))
        Assert.Equal(png, IO.File.ReadAllBytes(file & "_2.png"))
        Dim rows = Ctl(Of ListView)(f, "lv").Items.Cast(Of ListViewItem).Select(Function(r) String.Join(" ", r.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text)))
        ' Each row reads number, offset, length and type. The length is compared with the size of
        ' the saved file.
        Assert.Equal({"1 40 " & New FileInfo(file & "_1.jpg").Length & " JPEG", "2 126 " & New FileInfo(file & "_2.png").Length & " PNG"}, rows)
        Assert.Contains("Found and saved 2 picture(s)", boxes)
        IO.File.Open(file, FileMode.Open, FileAccess.ReadWrite, FileShare.None).Dispose()
    End Sub

    <Fact>
    Public Sub DoubleClickOnRowShowsItsDetails()
        Dim f As main = Open()
        Grab(f, "page.obml", page)
        Dim lv As ListView = Ctl(Of ListView)(f, "lv")
        lv.Items(1).Selected = True
        ' OnDoubleClick is protected, so it is called by reflection. The second row is selected,
        ' so the details shown are for offset 126.
        Answer(Sub() GetType(Control).GetMethod("OnDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(lv, {EventArgs.Empty}))
        Assert.Equal("Index: 2" & vbCr & "Offset: 126" & vbCr & "Lenght: " & png.Length & vbCr & "Type: Preview is not released", boxes.Last())
    End Sub

    <Fact>
    Public Sub GrabWithoutPicturesSavesNothing()
        Dim f As main = Open()
        ' The shared folder survives between runs, so a leftover output file is removed first.
        ' Otherwise the final check could pass or fail by chance.
        IO.File.Delete(Path.Combine(dir, "none.obml_1.jpg"))
        Dim file As String = Grab(f, "none.obml", junk)
        Assert.Contains("Pictures is not found.", boxes)
        Assert.False(IO.File.Exists(file & "_1.jpg"))
    End Sub

    <Fact>
    Public Sub ClearEmptiesPathAndTurnsGrabOff()
        Dim f As main = Open()
        ' The path is set directly, with no dialog, because only the clearing is under test.
        Ctl(Of TextBox)(f, "infile").Text = "page.obml"
        Ctl(Of Button)(f, "cls").PerformClick()
        Assert.Equal("", Ctl(Of TextBox)(f, "infile").Text)
        Assert.False(Ctl(Of Button)(f, "grab").Enabled)
    End Sub

    <Fact>
    Public Sub AboutShowsVersionAndCopyright()
        Dim f As main = Open()
        Answer(Sub() Ctl(Of Button)(f, "about").PerformClick())
        ' Single also fails if more than one message box was shown.
        Assert.Contains("Version 1.0.0.0 - Copyright © obml2pic authors", boxes.Single())
    End Sub

    <Fact>
    Public Sub ExitClosesTheProgram()
        Dim f As main = Open()
        Ctl(Of Button)(f, "bexit").PerformClick()
        Assert.True(f.IsDisposed)
    End Sub
End Class
