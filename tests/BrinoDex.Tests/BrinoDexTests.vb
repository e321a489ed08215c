''' <summary>
''' Tests the BrinoDex form under xUnit: its icon and timer once shown, what a click on its link
''' label hands to the shell, how timer rounds work through picture folders and report a status, and
''' how cItem.Draw scales, places and circles a picture. Shared helpers make a uniquely named temp
''' folder and small PNG files. Each test stops the form's timer before the form is disposed, and
''' the tests that create folders delete them at the end.
''' </summary>
Public Class BrinoDexTests
    Private Shared Function NewTempFolder(ByVal Name As String) As String
        ' The GUID in "N" form gives each call its own folder, so repeated runs never share files.
        Dim Folder As String = IO.Path.Combine(IO.Path.GetTempPath(), Name & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(Folder)
        Return Folder
    End Function

    Private Shared Sub SavePicture(ByVal File As String, ByVal Fill As Color)
        Using x As New Bitmap(8, 8)
            Using g As Graphics = Graphics.FromImage(x)
                g.Clear(Color.White)
                ' The 4x4 fill leaves a white border around a colored center, so each saved PNG
                ' can be told apart by color.
                g.FillRectangle(New SolidBrush(Fill), 2, 2, 4, 4)
            End Using
            x.Save(File, Imaging.ImageFormat.Png)
        End Using
    End Sub

    <Fact>
    Public Sub FormShowsWithItsIconAndStartsTheTimer()
        Using Form As New BrinoDex.BrinoDex
            Form.Show()
            ' The placeholder BrinoDex.ico is plain white; the default form icon is not.
            Assert.Equal(Color.White.ToArgb(), Form.Icon.ToBitmap().GetPixel(8, 8).ToArgb())
            Assert.True(Form.Timer.Enabled)
            Form.Timer.Stop()
        End Using
    End Sub

    <Fact>
    Public Sub ClickingTheLinkHandsItsTextToTheShell()
        Dim Folder As String = NewTempFolder("link")
        Dim Script As String = IO.Path.Combine(Folder, "open.sh")
        Dim Marker As String = IO.Path.Combine(Folder, "opened")
        ' The script only touches the marker file, so the marker's existence proves the script was
        ' run; the single quotes keep a temp path with spaces intact.
        IO.File.WriteAllText(Script, "#!/bin/sh" & vbLf & "touch '" & Marker & "'" & vbLf)
        ' Without the execute bit the shell could not launch the script directly.
        Process.Start("chmod", "+x " & Script).WaitForExit()
        Using Form As New BrinoDex.BrinoDex
            Form.Show()
            ' Stopping the timer first keeps a long round from running while the click is handled.
            Form.Timer.Stop()
            Form.SiteLabel.Text = Script
            Form.SiteLabel.PerformClick()
        End Using
        Dim Waited As Stopwatch = Stopwatch.StartNew()
        ' Launching is not awaited, so the test polls every 50 ms for up to 10 seconds before
        ' asserting.
        Do Until IO.File.Exists(Marker) OrElse Waited.Elapsed.TotalSeconds > 10
            Threading.Thread.Sleep(50)
        Loop
        Assert.True(IO.File.Exists(Marker))
        IO.Directory.Delete(Folder, True)
    End Sub

    <Fact>
    Public Sub RoundsTakeEachPictureFolderInTurnAndNameTheLeader()
        Dim Root As String = NewTempFolder("my_apps")
        ' Notes gets only a text file, so only Birds and Gen.1 hold pictures; the folder counts
        ' checked below rely on that.
        For Each Name As String In {"Birds", "Gen.1", "Notes"}
            IO.Directory.CreateDirectory(IO.Path.Combine(Root, Name))
        Next
        ' Names follow number, underscore, name; the expected statuses use the part after the
        ' underscore without extension, so "1_red.png" gives "red".
        SavePicture(IO.Path.Combine(Root, "Birds", "1_red.png"), Color.Red)
        SavePicture(IO.Path.Combine(Root, "Birds", "2_blue.png"), Color.Blue)
        SavePicture(IO.Path.Combine(Root, "Gen.1", "3_Alpha.png"), Color.Green)
        IO.File.WriteAllText(IO.Path.Combine(Root, "Notes", "read.txt"), "no pictures")
        Dim Seen As New List(Of String)
        Using Form As New BrinoDex.BrinoDex
            ' Path is set before Show, ahead of any tick.
            Form.Path = Root
            Form.Show()
            For Round As Integer = 1 To 2
                ' The tick runs a whole round (about 30 s) inside one DoEvents call.
                Form.StatusLabel.Text = ""
                Dim Waited As Stopwatch = Stopwatch.StartNew()
                ' An empty label marks an unfinished round; the two-minute cap keeps a hung round
                ' from blocking the test forever.
                Do While Form.StatusLabel.Text = "" AndAlso Waited.Elapsed.TotalMinutes < 2
                    Application.DoEvents()
                Loop
                Seen.Add(Form.StatusLabel.Text)
                ' One folder is used up per round: 1 remains after round 1 and 0 after round 2, so
                ' Notes is never counted.
                Assert.Equal(2 - Round, Form.Folders.Count)
                If Round = 1 Then
                    ' Repaints the box after the round, then zeroes it as minimizing does on Windows.
                    Using Shot As New Bitmap(Form.PictureBox.Width, Form.PictureBox.Height)
                        Form.PictureBox.DrawToBitmap(Shot, New Rectangle(0, 0, Shot.Width, Shot.Height))
                    End Using
                    Form.PictureBox.Dock = DockStyle.None
                    Form.PictureBox.Size = Size.Empty
                End If
            Next
            Form.Timer.Stop()
        End Using
        IO.Directory.Delete(Root, True)
        For Each Status As String In Seen
            Assert.Contains(Status, {"Birds:red", "Birds:blue", "Gen.1:Alpha"})
        Next
        ' Splitting at ":" compares only folder names, proving the second round took the other
        ' folder.
        Assert.NotEqual(Split(Seen(0), ":")(0), Split(Seen(1), ":")(0))
    End Sub

    <Fact>
    Public Sub DrawScalesAndPlacesThePictureAndCirclesItOnlyWhenFlagged()
        Using Picture As New Bitmap(20, 10), Canvas As New Bitmap(100, 50)
            Using g As Graphics = Graphics.FromImage(Picture)
                g.Clear(Color.Blue)
            End Using
            ' On the 100x50 canvas the 20x10 picture is scaled by 25 / 10 = 2.5 to 50x25, so its
            ' span 25..75 centers it at x 50, half the canvas width.
            Dim Item As New BrinoDex.BrinoDex.cItem(Picture, 0.5, 0, 0.5)
            Using g As Graphics = Graphics.FromImage(Canvas)
                Item.Draw(g, Canvas, False)
            End Using
            ' The shorter side 10 becomes 0.5 * 50 = 25: the picture spans x 25..75, y 0..24.
            Assert.Equal(Color.Blue.ToArgb(), Canvas.GetPixel(30, 2).ToArgb())
            Assert.Equal(Color.Blue.ToArgb(), Canvas.GetPixel(70, 22).ToArgb())
            ' Alpha 0 means the canvas is still transparent there: x 20 lies left of the picture
            ' and y 30 below it.
            Assert.Equal(0, Canvas.GetPixel(20, 12).A)
            Assert.Equal(0, Canvas.GetPixel(50, 30).A)
            ' Point (25, 12) is on the picture's left edge about halfway down, where the circle
            ' passes only when the flag is True.
            Assert.NotEqual(Color.Red.ToArgb(), Canvas.GetPixel(25, 12).ToArgb())
            Using g As Graphics = Graphics.FromImage(Canvas)
                Item.Draw(g, Canvas, True)
            End Using
            Assert.Equal(Color.Red.ToArgb(), Canvas.GetPixel(25, 12).ToArgb())
        End Using
    End Sub
End Class
