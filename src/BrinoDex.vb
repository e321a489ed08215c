' Runs an endless picture race on the form. Each round picks a not-yet-used subfolder beside the
' executable that holds PNG files, loads five of its pictures as racers in stacked lanes, and
' animates them across PictureBox in three phases. The timer tick runs a whole round itself,
' drawing into one shared canvas and yielding to the UI through DoSleep between frames, then
' restarts the timer for the next round. cItem holds each racer's bitmap and position and draws it
' scaled into the canvas.
Imports System.IO
Imports System.Threading

Public Class BrinoDex
    ''' <summary>
    ''' Full paths of the folders not yet raced in this cycle; Timer_Tick refills it by rescanning
    ''' once it is empty.
    ''' </summary>
    Public Folders As New List(Of String)
    Public Path As String = IO.Path.GetDirectoryName(Application.ExecutablePath)
    Public Random As New Random
    Public WithEvents Timer As New System.Windows.Forms.Timer

    Private Sub BrinoDex_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' A 1 ms interval starts the first round almost as soon as the form loads.
        Timer.Interval = 1
        Timer.Start()
    End Sub

    Private Sub SiteLabel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SiteLabel.Click
        Process.Start(SiteLabel.Text)
    End Sub

    ''' <summary>
    ''' Time is in seconds, and 0 pumps pending messages only once. Otherwise it waits in 10 ms
    ''' sleeps while calling DoEvents, so the form keeps painting; e.g. 0.1 s becomes 1,000,000
    ''' ticks.
    ''' </summary>
    Public Sub DoSleep(Optional ByVal Time As Double = 1)
        If Time = 0 Then
            Application.DoEvents()
        Else
            Dim Started As Date = Now
            ' Max keeps any nonzero request to a wait of at least one tick.
            Time = Math.Max(1, Time * TimeSpan.TicksPerSecond)
            Do While Now.Subtract(Started).Ticks < Time
                Application.DoEvents()
                Thread.Sleep(10)
            Loop
        End If
    End Sub

    Private Sub Timer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer.Tick
        ' Stopped first because the DoEvents calls during the round would otherwise let new ticks
        ' start nested rounds; it restarts only at the end.
        Timer.Stop()

        If Folders.Count = 0 Then
            For Each Folder As String In Directory.GetDirectories(Path)
                If 0 <> Directory.GetFiles(Folder, "*.png").Count Then
                    Folders.Add(Folder)
                End If
            Next
        End If
        ' With no folder of PNG files no round runs, and the timer stays stopped.
        If Folders.Count = 0 Then Exit Sub
        Dim Index As Integer = Random.Next(Folders.Count)
        Dim FolderName As String = IO.Path.GetFileName(Folders(Index))
        ' Removing the pick means no folder repeats until every folder has been raced and the list
        ' is rescanned.
        Folders.RemoveAt(Index)

        Dim Imgs As String() = Directory.GetFiles(IO.Path.Combine(Path, FolderName), "*.png")
        Dim ImgsList As New List(Of String)
        Dim Items As New List(Of cItem)

        For I As Integer = 0 To 4
            ' Refilled when exhausted, so a folder with fewer than five PNGs supplies repeats;
            ' e.g. two files give both, both again, then one.
            If ImgsList.Count = 0 Then
                For Each File As String In Imgs
                    ImgsList.Add(File)
                Next
            End If
            Index = Random.Next(ImgsList.Count)
            Dim Picture As New Bitmap(ImgsList(Index))
            ' The top-left pixel's colour is treated as background and made transparent.
            Picture.MakeTransparent(Picture.GetPixel(0, 0))
            Dim Parts As String() = Split(IO.Path.GetFileName(ImgsList(Index)), "_")
            ' Guarantees Parts(1) exists; the label is the text after the first underscore in the
            ' file name, e.g. "3_Alpha.png" gives "Alpha".
            ReDim Preserve Parts(1)
            Picture.Tag = IO.Path.GetFileNameWithoutExtension(Parts(1))
            Items.Add(New cItem(Picture, 0.15, -0.9, (2 - I) * 0.32))
            ImgsList.RemoveAt(Index)
        Next

        ' A 10x10 placeholder that the size check replaces on the first frame.
        Dim Canvas As New Bitmap(10, 10)

        ' Starts below every Pos (all 0), so nothing is circled in phase 0; it keeps the winner's
        ' Pos through phase 2.
        Dim Lead As Double = -1
        ' Phases are 50 still frames, 200 racing frames, then 50 frames holding the final
        ' positions.
        For Phase As Integer = 0 To 2
            Dim Frames As Integer
            Select Case Phase
                Case 0 : Frames = 50
                Case 1 : Frames = 200
                Case 2 : Frames = 50
            End Select
            For I As Integer = 0 To Frames - 1
                ' A minimized window leaves the box zero-sized, which no bitmap can be: the last
                ' bitmap is kept.
                If (Canvas.Width <> PictureBox.Width Or Canvas.Height <> PictureBox.Height) And PictureBox.Width > 0 And PictureBox.Height > 0 Then
                    ' Detached before disposal so the box never paints a disposed bitmap.
                    PictureBox.Image = Nothing
                    Canvas.Dispose()
                    Canvas = New Bitmap(PictureBox.Width, PictureBox.Height)
                End If

                ' Shown as 0 to 10; e.g. frame 25 of 50 shows 5.
                Dim Progress As Double = I / Frames * 10
                StatusLabel.Text = FolderName & ":" & Format(Progress, "0")

                If Phase = 1 Then
                    For Each Item As cItem In Items
                        With Item
                            ' Each racer advances by a random step below 0.02 per frame.
                            .Pos += Random.NextDouble / 50
                            Lead = Math.Max(Lead, Item.Pos)
                        End With
                    Next

                    For Each Item As cItem In Items
                        With Item
                            Progress = I / Frames * 1.8 - 0.9
                            ' The leader's x runs from -0.9 to just under 0.9 (frame 100 of 200
                            ' gives 0); the others trail by their Pos gap to it.
                            .PosX = Progress - (Lead - Item.Pos)
                        End With
                    Next
                End If

                Using g As Graphics = Graphics.FromImage(Canvas)
                    g.FillRectangle(SystemBrushes.Control, New Rectangle(0, 0, Canvas.Width, Canvas.Height))

                    For Each Item As cItem In Items
                        ' Exact equality holds because Lead is copied from a Pos; tied items are
                        ' all circled.
                        Item.Draw(g, Canvas, Lead = Item.Pos)
                        ' Replaces the progress text with the leader's label.
                        If Lead = Item.Pos Then StatusLabel.Text = FolderName & ":" & Item.Image.Tag
                    Next
                End Using
                PictureBox.Image = Canvas
                DoSleep(0.1)
            Next
        Next
        ' The bitmaps are freed after each round; the next round loads new ones.
        For Each Item As cItem In Items
            Item.Image.Dispose()
        Next
        PictureBox.Image = Nothing
        Canvas.Dispose()
        Timer.Start()
    End Sub

    ''' <summary>
    ''' A racer: its bitmap, its size as a fraction of the canvas's shorter side, its centre in
    ''' -1..1 canvas coordinates, and the race distance it has covered in Pos.
    ''' </summary>
    Public Class cItem
        Public Image As Bitmap
        Public Size As Double
        Public PosX As Double
        Public PosY As Double
        Public Angle As Double
        Public Pos As Double
        Public Sub New(ByVal Image As Bitmap, ByVal Size As Double, ByVal PosX As Double, ByVal PosY As Double)
            Me.Image = Image
            Me.Size = Size
            Me.PosX = PosX
            Me.PosY = PosY
        End Sub
        Public Sub Draw(ByVal g As Graphics, ByVal Canvas As Bitmap, ByVal Circled As Boolean)
            Dim CanvasSide As Integer = Math.Min(Canvas.Width, Canvas.Height)
            Dim PictureSide As Integer = Math.Min(Me.Image.Width, Me.Image.Height)
            ' Scales the image's shorter side to Size times the canvas's shorter side, keeping the
            ' aspect ratio; e.g. a 400x300 canvas, a 100x50 image and Size 0.15 give 90x45.
            Dim Width As Integer = CanvasSide * Me.Size * (Me.Image.Width / PictureSide)
            Dim Height As Integer = CanvasSide * Me.Size * (Me.Image.Height / PictureSide)
            ' Maps -1..1 onto the canvas, with PosY negated so that positive is up; e.g. PosX -0.9
            ' on a width of 400 gives 20.
            Dim CenterX As Integer = Me.PosX * (Canvas.Width / 2) + Canvas.Width / 2
            Dim CenterY As Integer = -Me.PosY * (Canvas.Height / 2) + Canvas.Height / 2
            g.DrawImage(Me.Image, New RectangleF(CenterX - Width / 2, CenterY - Height / 2, Width, Height), New RectangleF(0, 0, Me.Image.Width, Me.Image.Height), GraphicsUnit.Pixel)
            If Circled Then
                Using p As New Pen(Color.Red, 3)
                    g.DrawEllipse(p, New RectangleF(CenterX - Width / 2, CenterY - Height / 2, Width, Height))
                End Using
            End If
        End Sub
    End Class

End Class
