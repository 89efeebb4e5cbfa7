' Scans a chosen file byte by byte for embedded JPEG and PNG images, saves each one next to the
' source file and lists it in a ListView. selfile_Click records the path and length. grab_Click
' loads the whole file into IBuf and walks it with the shared cursor n, and each start signature
' hands control to foundPIC. foundPIC advances that same n to the image's trailer, writes the
' slice and adds a row. Because n moves forward, scanning resumes just after each saved image, so
' bytes inside it are not searched again.
Imports System.IO

Public Class main

    Public cr As String = ControlChars.Cr
    Public info As String = "Info"
    Public err As String = "Error"

    ''' <summary>
    ''' Input length taken in selfile_Click; grab_Click uses it to size and fill IBuf, so a file
    ''' must be selected first.
    ''' </summary>
    Private ILen As Integer
    ''' <summary>
    ''' Distance from the current image's start to its last byte, set by foundPIC; the saved size is
    ''' OLen + 1.
    ''' </summary>
    Private OLen As Integer
    Private fname As String

    ''' <summary>
    ''' Scan cursor into IBuf shared by grab_Click and foundPIC; foundPIC leaves it on the last byte
    ''' of the image it saved.
    ''' </summary>
    Private n As Integer
    ''' <summary>
    ''' Count of images saved in the current grab, used for output file numbers and ListView row
    ''' indexes.
    ''' </summary>
    Private idx As Integer
    Private IBuf(1) As Byte

    ''' <summary>
    ''' Index 0 of ext and typetext is JPEG and 1 is PNG, matching the type argument of foundPIC.
    ''' </summary>
    Private jpga() As Byte = {&HFF, &HD8, &HFF, &HE0}
    Private jpgb() As Byte = {&HFF, &HD8, &HFF, &HE1}
    Private pngs() As Byte = {&H89, &H50, &H4E, &H47}
    ''' <summary>
    ''' End markers searched by foundPIC; their lengths (2 and 8) set how far it looks ahead and how
    ''' far it steps onto the marker's last byte.
    ''' </summary>
    Private jpge() As Byte = {&HFF, &HD9}
    Private pnge() As Byte = {&H49, &H45, &H4E, &H44, &HAE, &H42, &H60, &H82}
    Private ext() As String = {".jpg", ".png"}
    Private typetext() As String = {"JPEG", "PNG"}

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub selfile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles selfile.Click
        If OpenDlg.ShowDialog = Windows.Forms.DialogResult.OK Then
            infile.Text = OpenDlg.FileName
            fname = OpenDlg.FileName
            Using s As Stream = OpenDlg.OpenFile
                ILen = s.Length
            End Using
            ' Files under 10 bytes are rejected by clearing the path, which through
            ' infile_TextChanged disables grab.
            If ILen < 10 Then
                MessageBox.Show("Selected file is too small. Please select another file.", err, MessageBoxButtons.OK, MessageBoxIcon.Error)
                infile.Text = ""
                fname = ""
            End If
        End If
    End Sub

    Private Sub infile_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles infile.TextChanged
        If infile.Text.Length > 0 Then
            grab.Enabled = True
        Else
            grab.Enabled = False
        End If
    End Sub

    Public Sub grab_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles grab.Click
        lv.Items.Clear()

        n = 0
        pb.Value = 0
        idx = 0

        ' ReDim gives ILen + 1 elements, so IBuf.Length is one more than the file length;
        ' foundPIC's bounds checks use IBuf.Length.
        ReDim IBuf(ILen)
        Using s As Stream = OpenDlg.OpenFile
            s.Read(IBuf, 0, ILen)
        End Using

        ' JPEG: FF-D8-FF-E0 or FF-D8-FF-E1
        '   FF-D9

        ' PNG: 89-50-4E-47
        '   49-45-4E-44-AE-42-60-82

        While n < ILen
            pb.Value = Int(n / ILen * 100)
            ' Needs six bytes from n to the end, so with ILen 20 the last position tested is 14.
            If n + 5 < ILen Then
                If (IBuf(n) = jpga(0) And IBuf(n + 1) = jpga(1) And IBuf(n + 2) = jpga(2) And IBuf(n + 3) = jpga(3) _
                    Or IBuf(n) = jpgb(0) And IBuf(n + 1) = jpgb(1) And IBuf(n + 2) = jpgb(2) And IBuf(n + 3) = jpgb(3)) Then
                    ' JPEG is tested first; after foundPIC returns, n sits on the trailer's last
                    ' byte and the increment below moves past it.
                    foundPIC(0, n)
                ElseIf IBuf(n) = pngs(0) And IBuf(n + 1) = pngs(1) And IBuf(n + 2) = pngs(2) And IBuf(n + 3) = pngs(3) Then
                    foundPIC(1, n)
                End If
            End If
            n += 1
        End While

        pb.Value += 1

        If idx > 0 Then
            MessageBox.Show("Found and saved " & idx.ToString & " picture(s)", info, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            MessageBox.Show("Pictures is not found.", info, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

        n = 0
        idx = 0

    End Sub

    Private Sub bexit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bexit.Click
        Me.Close()
    End Sub

    Public Sub foundPIC(ByVal type As Integer, ByVal offset As Integer)

        Dim bassign As Boolean
        Dim bend As Boolean
        Dim tfname As String
        Dim ofile As FileStream
        Dim OBuf() As Byte

        Dim i As Integer
        ' Appends the one-based image number and extension to the full input path, e.g.
        ' page.obml_3.png, so outputs land beside the source.
        tfname = fname & "_" & (idx + 1).ToString & ext(type)
        OLen = 0
        idx += 1

        bassign = False
        bend = False

        '--------------------------------------------------------------
        While (Not bassign)
            ' Stops when n reaches the buffer end or too few bytes remain for the trailer; bend
            ' then records that no trailer was found.
            If (n = IBuf.Length) Or (type = 0 And n + 2 > IBuf.Length) Or (type = 1 And n + 9 > IBuf.Length) Then
                bend = True
                Exit While
            End If
            ' The search starts at offset itself, so the start signature is scanned too.
            If type = 0 Then
                If (IBuf(n) = jpge(0) And IBuf(n + 1) = jpge(1)) Then bassign = True
            ElseIf type = 1 Then
                If (IBuf(n) = pnge(0) And IBuf(n + 1) = pnge(1) And IBuf(n + 2) = pnge(2) And IBuf(n + 3) = pnge(3) _
                    And IBuf(n + 4) = pnge(4) And IBuf(n + 5) = pnge(5) And IBuf(n + 6) = pnge(6) And IBuf(n + 7) = pnge(7)) Then bassign = True
            End If

            If Not bassign Then
                pb.Value = Int(n / ILen * 100)
                n += 1
                OLen += 1
            End If
        End While
        '-------------------------------------------------------------

        'JPEG +02 = FF-D9
        'PNG  +08 = 49-45-4E-44-AE-42-60-82

        If Not bend Then
            ' When the trailer was found, n and OLen point to its first byte; stepping by its
            ' length minus one puts both on its last byte so it is included. Without a trailer,
            ' OLen stays where the search stopped.
            If type = 0 Then
                'JPEG
                n += 1
                OLen += 1
            Else
                'PNG
                n += 7
                OLen += 7
            End If
        End If

        ' OLen is the index of the trailer's last byte counted from offset, so OBuf holds OLen + 1
        ' bytes. For a JPEG at 100 with FF D9 at 150, OLen ends at 51 and bytes 100 through 151
        ' are written.
        ReDim OBuf(OLen)

        ' Rows are added in order, so row idx - 1 is the one just added; its columns are number,
        ' offset, size and type, which lv_DoubleClick reads back.
        lv.Items.Add(idx.ToString)
        lv.Items.Item(idx - 1).SubItems.Add(offset.ToString)
        lv.Items.Item(idx - 1).SubItems.Add((OLen + 1).ToString)
        lv.Items.Item(idx - 1).SubItems.Add(typetext(type))
        lv.Update()

        ' Now we need coping buffer data - > file
        For i = 0 To OLen
            OBuf(i) = IBuf(offset + i)
        Next i

        ' Creating filename and writting...
        ofile = File.Create(tfname, 1024)
        ofile.Write(OBuf, 0, OBuf.Length)
        ofile.Close()

    End Sub

    Private Sub cls_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cls.Click
        ' Clearing the path disables grab through infile_TextChanged.
        infile.Text = ""
    End Sub

    Private Sub about_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles about.Click
        Dim teks As String
        teks = "Obml2pic beta - Picture grabber from MiniOpera pages" & cr
        teks &= "   Version " & My.Application.Info.Version.ToString & " - " & My.Application.Info.Copyright & cr & cr
        teks &= "Бета-версия программы для 'вытягивания' картинок из сохраненных MiniOpera-страниц" & cr
        teks &= "(obml,obml15).Однако возможно применение и для других файлов, если надо. Пока что" & cr
        teks &= "    определяются картинки PNG и JPEG. В последствии добавятся и другие форматы." & cr

        MessageBox.Show(teks, "About...", MessageBoxButtons.OK, MessageBoxIcon.None)
    End Sub

    Private Sub lv_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lv.DoubleClick
        ' Uses the first selected row; the column texts are converted to Integer when passed to
        ' viewPic.
        With lv.SelectedItems(0)
            viewPic(.Text, .SubItems(1).Text, .SubItems(2).Text, .SubItems(3).Text)
        End With
    End Sub

    ''' <summary>
    ''' Shows the row's index, offset and length; the type argument is not used in the message.
    ''' </summary>
    Public Sub viewPic(ByVal index As Integer, ByVal offset As Integer, ByVal len As Integer, ByVal type As String)
        MessageBox.Show("Index: " & index.ToString & cr & "Offset: " & offset.ToString & cr & "Lenght: " & _
                        len.ToString & cr & "Type: Preview is not released", info, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub
End Class
