' Georeferences a scanned plan image and packages it as map tiles. Loading a JPG keeps two scaled
' copies: a one-tenth preview for display and clicking, and a larger copy at most 3000 pixels wide
' for output. Rotating the plan and clicking two pixel points set control points, which are paired
' with two typed ground coordinates. Saving rotates the larger copy and writes a .jgw world file
' beside it. That file is then read back to cut the image into grid tiles with an Index.INX bounds
' list, and the tiles are zipped.
Imports System.IO
Imports Ionic.Zip 'http://dotnetzip.codeplex.com/

Public Class Form1

    ''' <summary>
    ''' Holds the freshly opened source only while btnLoad_Click derives the two copies from it.
    ''' </summary>
    Dim _bmp As Bitmap = Nothing
    ''' <summary>
    ''' One-tenth size copy that is rotated for display; pixel control points refer to its rotated
    ''' form.
    ''' </summary>
    Dim _bmpPreview As Bitmap = Nothing
    ''' <summary>
    ''' Output copy, scaled down by powers of 1.5 until no wider than 3000 pixels, rotated only when
    ''' saving.
    ''' </summary>
    Dim _bmpLarger As Bitmap = Nothing
    ''' <summary>
    ''' Current rotation in degrees, kept even before any plan is loaded.
    ''' </summary>
    Dim _dRot As Double = 0
    ''' <summary>
    ''' Path of the loaded plan; its folder and name are the base for every saved output, and
    ''' Nothing means no plan yet.
    ''' </summary>
    Dim _sLoadedJPG As String
    ''' <summary>
    ''' Which pixel box the next picture click fills: 1 for txtPix1, 2 for txtPix2, anything else
    ''' neither.
    ''' </summary>
    Dim _iNextClickMode As Integer = 0

    ''' <summary>
    ''' FileName is preset to sDefault and returned whatever button is pressed, so a cancelled
    ''' dialog gives back the default; btnLoad passes "" and treats "" as cancel.
    ''' </summary>
    Private Function SelectFile(ByVal d As FileDialog, ByVal sTitle As String, ByVal sInitFolder As String, ByVal sDefault As String, ByVal sFilter As String) As String
        d.FileName = sDefault
        d.Filter = sFilter
        d.InitialDirectory = sInitFolder
        d.Title = sTitle
        d.ShowDialog()
        Return d.FileName
    End Function

    Private Sub btnLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLoad.Click
        Dim sFile As String = SelectFile(myOpenFileDialog, "Open", "", "", "JPG Files(*.jpg)|*.jpg")

        If sFile = "" Then Exit Sub

        picBox.SizeMode = PictureBoxSizeMode.Zoom

        _bmp = New Bitmap(sFile)
        ' A second plan replaces the first, whose copies are released.
        If _bmpLarger IsNot Nothing Then _bmpPreview.Dispose() : _bmpLarger.Dispose()

        ' Example: a 6000x4000 plan gives a 600x400 preview.
        _bmpPreview = New Bitmap(CInt(_bmp.Width / 10), CInt(_bmp.Height / 10))
        Dim g = Graphics.FromImage(_bmpPreview)
        g.DrawImage(_bmp, New Rectangle(0, 0, _bmpPreview.Width, _bmpPreview.Height), New Rectangle(0, 0, _bmp.Width, _bmp.Height), GraphicsUnit.Pixel)
        g.Dispose()

        Dim fScale As Double = 1
        Dim wid As Double = _bmp.Width
        ' Example: width 6000 becomes 4000 (fScale 1.5), then 2666.67 (fScale 2.25), and the loop
        ' stops, so the larger copy is 2667x1778.
        While wid > 3000
            wid /= 1.5
            fScale *= 1.5
        End While
        _bmpLarger = New Bitmap(CInt(_bmp.Width / fScale), CInt(_bmp.Height / fScale))
        Dim g2 = Graphics.FromImage(_bmpLarger)
        g2.DrawImage(_bmp, New Rectangle(0, 0, _bmpLarger.Width, _bmpLarger.Height), New Rectangle(0, 0, _bmp.Width, _bmp.Height), GraphicsUnit.Pixel)
        g2.Dispose()
        ' Only the two copies are used from here on, so the source is released and its file freed.
        _bmp.Dispose()

        _sLoadedJPG = sFile

        ' Applies the current angle to the new preview and clears any control points from a
        ' previous plan.
        RotateImageInDegs(_dRot)

    End Sub

    ''' <summary>
    ''' Draws bmp centred on a square canvas whose side is the image diagonal, so the image fits at
    ''' any angle; uncovered corners stay white. Example: 300x400 gives a 500x500 canvas with the
    ''' image placed at offset (100, 50) before turning.
    ''' </summary>
    Private Function RotateImage(ByVal bmp As Bitmap, ByVal angle As Single) As Bitmap

        Dim height As Single = bmp.Height
        Dim width As Single = bmp.Width

        Dim hypotenuse As Integer = Math.Floor(Math.Sqrt(height * height + width * width))
        Dim rotatedImage As New Bitmap(hypotenuse, hypotenuse)
        Using g As Graphics = Graphics.FromImage(rotatedImage)

            g.Clear(Color.White)
            ' Rotation is about the origin, so the origin is moved to the canvas centre, rotated,
            ' and moved back to turn the image about its middle.
            g.TranslateTransform(rotatedImage.Width / 2, rotatedImage.Height / 2)
            g.RotateTransform(angle)
            g.TranslateTransform(-rotatedImage.Width / 2, -rotatedImage.Height / 2)
            g.DrawImage(bmp, (hypotenuse - width) / 2, (hypotenuse - height) / 2, width, height)
            g.Dispose()

        End Using

        Return rotatedImage

    End Function

    Private Sub btnRotate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The overlay and layer names later form the zip file name in btnSave_Click.
        txtCompany.Text = "Contoso"
        txtOverlayName.Text = "1stFloor"
        txtLayerName.Text = "Bld001"
    End Sub

    ''' <summary>
    ''' Opens the image only to read its pixel size; any failure to load returns False and prints
    ''' the message to debug output.
    ''' </summary>
    Private Function GetImageExtents(ByVal sFile As String, ByRef Xpixs As Integer, ByRef Ypixs As Integer) As Boolean
        Try
            Dim bmp = New Bitmap(sFile)
            Xpixs = bmp.Width
            Ypixs = bmp.Height
            bmp.Dispose()
            bmp = Nothing
        Catch ex As Exception
            Debug.Print(ex.Message)
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Reads a six-line world file beside sFile and returns the lower-left corner in dX, dY and the
    ''' ground size in dExtentsX, dExtentsY. Returns False if the .jgw is missing or the image
    ''' cannot be read.
    ''' </summary>
    Public Function GetWorldFileCoords(ByVal sFile As String, _
                                       ByRef dX As Double, _
                                       ByRef dY As Double, _
                                       ByRef dExtentsX As Double, _
                                       ByRef dExtentsY As Double) As Boolean

        Dim dScaleX As Double = 0.0
        Dim dScaleY As Double = 0.0
        Dim dXpixs As Double = 0.0
        Dim dYpixs As Double = 0.0
        Dim sJGW As String = System.IO.Path.ChangeExtension(sFile, ".jgw")
        If Not File.Exists(sJGW) Then Return False

        'Scale dimension x: size of pixel in X dimension
        'Rotation term for row: 
        'Rotation term for column
        'Scale dimension y: size of pixel in Y dimension (negative size means positive Y upward!)

        If Not GetImageExtents(sFile, dXpixs, dYpixs) Then Return False

        Dim reader As New StreamReader(sJGW)
        Dim s = reader.ReadLine
        dScaleX = pelritoUtils.ToDouble(s)
        s = reader.ReadLine
        ' The two rotation terms are read and ignored, so only unrotated world files give correct
        ' extents.
        s = reader.ReadLine
        s = reader.ReadLine
        dScaleY = pelritoUtils.ToDouble(s)
        s = reader.ReadLine
        dX = pelritoUtils.ToDouble(s)
        'had trouble with this in 1 line. Always insisted on Upper-left
        s = reader.ReadLine
        dY = pelritoUtils.ToDouble(s)

        'Get extents. We know scale, and #pixels. just need to pick an arbitrary pixel to ref from
        dExtentsX = dXpixs * dScaleX
        ' ScaleY is negative in a world file, so it is negated to make a positive height. Example:
        ' 1000x800 pixels, scales 0.5 and -0.5, top Y 1000 give extents 500 by 400.
        dExtentsY = dYpixs * (-dScaleY)
        'now calc 3rd corner instead of upper-left like others do
        dY = dY - dExtentsY

        reader.Close()

        Return True
    End Function

    ''' <summary>
    ''' Cuts sFile into a grid of equal tiles named "x" &amp; "y" (column x, row y), saves them as
    ''' JPEGs in sTargetFolder, and writes Index.INX with each tile's name, left, top, right and
    ''' bottom in ground units. Needs the .jgw beside sFile.
    ''' </summary>
    Private Function SplitFile(ByVal sFile As String, ByVal sTargetFolder As String, ByRef dX As Double, ByRef dY As Double, ByRef dExtentsx As Double, ByRef dExtentsy As Double) As Boolean

        dX = 0 : dY = 0
        dExtentsx = 1 : dExtentsy = 1
        'get coordinate system
        If Not GetWorldFileCoords(sFile, dX, dY, dExtentsx, dExtentsy) Then Return False

        Dim bmp = New Bitmap(sFile)

        'Kludge. Get optimum grid size for number of pixels on the approx 1000 plane wide x 1000 high
        Dim iGridX = 2
        Dim iGridY = 2

        While bmp.Width / iGridX > 1000
            iGridX += 1
        End While
        While bmp.Height / iGridY > 1000
            iGridY += 1
        End While

        'Size of destination image within grid
        Dim iGridWid As Integer = bmp.Width / iGridX
        Dim iGridHgt As Integer = bmp.Height / iGridY

        'create final destination
        Dim bmpDest As New Bitmap(iGridWid, iGridHgt)
        Dim g = Graphics.FromImage(bmpDest)

        Dim sFilePath As String

        Dim sIndex As String = ""

        'Real-World Extents of final pieces
        Dim dUnitWidth = dExtentsx / iGridX
        Dim dUnitHgt = dExtentsy / iGridY

        Dim dXNow As Double = dX
        'Start High because starts at the top and works down
        Dim dYNow As Double = dY + dExtentsy
        For y As Integer = 0 To iGridY - 1
            dXNow = dX
            For x As Integer = 0 To iGridX - 1

                g.Clear(Color.Beige)
                g.DrawImage(bmp, New Rectangle(0, 0, iGridWid, iGridHgt), New Rectangle(x * iGridWid, y * iGridHgt, iGridWid, iGridHgt), GraphicsUnit.Pixel)
                ' Each tile is shown in picBox and saved from there. After the first tile,
                ' ShowImage gets the same bitmap again, so it does not dispose it.
                ShowImage(bmpDest)
                picBox.Refresh()
                ' Lets picBox repaint between tiles, since the loop runs on the UI thread.
                Application.DoEvents()
                sFilePath = sTargetFolder & Path.DirectorySeparatorChar & x & "x" & y & ".JPG"
                picBox.Image.Save(sFilePath, Imaging.ImageFormat.Jpeg)

                ' Each index line gives name, left, top, right and bottom. Rows step downward, so
                ' the bottom is the top minus one unit height.
                sIndex &= Path.GetFileName(sFilePath) & "," & dXNow & "," & dYNow & "," & dXNow + dUnitWidth & "," & dYNow - dUnitHgt & vbCrLf

                dXNow += dUnitWidth
            Next
            dYNow -= dUnitHgt
        Next
        ' Only the drawing surface is released here. bmpDest stays in picBox until btnSave_Click
        ' shows the preview again and releases it.
        g.Dispose()

        bmp.Dispose()
        bmp = Nothing

        '---------------------------------------
        Dim fileName As String = sTargetFolder & Path.DirectorySeparatorChar & "Index.INX"
        File.WriteAllText(fileName, sIndex)

        Return True

    End Function

    Private Sub CarveRasterTiles(ByVal sSourceFile As String, ByVal sTargetFolder As String)

        Dim dX As Double = 0
        Dim dY As Double = 0
        Dim dExtentsx As Double = 1
        Dim dExtentsy As Double = 1

        Dim sGoodList As String = ""
        Dim sBadList As String = ""
        ' The folder is created before the extension check, so it exists even when the file is
        ' rejected.
        Directory.CreateDirectory(sTargetFolder)

        ' Only .TIF, .JPG and .BMP are tiled, compared case-insensitively through ToUpper.
        If Not (Path.GetExtension(sSourceFile).ToUpper = ".TIF" Or _
                Path.GetExtension(sSourceFile).ToUpper = ".JPG" Or _
                Path.GetExtension(sSourceFile).ToUpper = ".BMP") Then
            Exit Sub
        End If

        Dim bBeenProcessed As Boolean = False
        If Not bBeenProcessed Then
            If SplitFile(sSourceFile, sTargetFolder, dX, dY, dExtentsx, dExtentsy) Then
                sGoodList += Path.GetFileName(Path.GetFileNameWithoutExtension(sSourceFile)) & "," & dX & "," & dY + dExtentsy & "," & dX + dExtentsx & "," & dY & vbCrLf
            Else
                sBadList &= sSourceFile & Environment.NewLine
            End If
        End If
    End Sub


    ''' <summary>
    ''' Derives one ground-units-per-pixel ratio from the X difference between the two control
    ''' points and uses it for both axes. Example: ground X 100 and 300 against pixel X 50 and 250
    ''' give 1 unit per pixel and a left edge of 100 - 50 = 50.
    ''' </summary>
    Private Sub SaveJGWFile(ByVal sNewJPG As String, ByVal iLargeWid As Integer, ByVal iLargeHgt As Integer)
        Dim dXDiff = pelritoUtils.getCSVField(0, txtGround2.Text, ",") - pelritoUtils.getCSVField(0, txtGround1.Text, ",")
        Dim dPixDiff = pelritoUtils.getCSVField(0, txtPix2.Text, ",") - pelritoUtils.getCSVField(0, txtPix1.Text, ",")

        Dim dPixToLLat As Double = dXDiff / dPixDiff

        Dim sJGWFile = Path.ChangeExtension(sNewJPG, ".jgw")
        Dim wr = New StreamWriter(sJGWFile)

        Dim dLeftX = pelritoUtils.getCSVField(0, txtGround1.Text, ",") - pelritoUtils.getCSVField(0, txtPix1.Text, ",") * dPixToLLat

        Dim dRightX = dLeftX + picBox.Image.Width * dPixToLLat
        ' Pixel Y grows downward while ground Y grows upward, so the top is found by adding the
        ' pixel offset rather than subtracting it.
        Dim dTopY = pelritoUtils.getCSVField(1, txtGround1.Text, ",") + pelritoUtils.getCSVField(1, txtPix1.Text, ",") * dPixToLLat

        ' The span measured across the shown image is divided by the width of the large rotated
        ' image, giving the pixel size of the saved JPG.
        Dim WidthRW = (dRightX - dLeftX) / iLargeWid

        ' Lines are written in world-file order: X pixel size, two zero rotation terms, negated Y
        ' size, then left X and top Y.
        wr.WriteLine(WidthRW)
        wr.WriteLine("0")
        wr.WriteLine("0")
        wr.WriteLine(WidthRW * -1)
        wr.WriteLine(dLeftX)
        wr.WriteLine(dTopY)

        wr.Close()

    End Sub

    ''' <summary>
    ''' Rotates the larger copy by the current angle and saves it. Its square size is passed back
    ''' for SaveJGWFile.
    ''' </summary>
    Private Sub GenerateLargeRotatedImage(ByVal sNewJPG As String, ByRef iLargeWid As Integer, ByRef iLargeHgt As Integer)
        Dim bLrg = RotateImage(_bmpLarger, _dRot)
        bLrg.Save(sNewJPG, System.Drawing.Imaging.ImageFormat.Jpeg)
        iLargeWid = bLrg.Width
        iLargeHgt = bLrg.Height
        bLrg.Dispose()


    End Sub

    ''' <summary>Shows bmp in picBox and releases the image that it replaces.</summary>
    Private Sub ShowImage(ByVal bmp As Image)
        Dim bmpOld = picBox.Image
        picBox.Image = bmp
        ' The identity check stops the method from disposing the image it has just set when the
        ' same bitmap is shown again.
        If bmpOld IsNot Nothing AndAlso bmpOld IsNot bmp Then bmpOld.Dispose()
    End Sub

    ''' <summary>
    ''' Redraws onto a fresh rotated copy each time, so old marks vanish, then draws a red cross
    ''' with 10-pixel arms at each control point that has a comma.
    ''' </summary>
    Private Sub UpdatePreview()

        Dim bRot = RotateImage(_bmpPreview, _dRot)

        Dim g = Graphics.FromImage(bRot)
        Dim redPen As New Pen(Color.Red, 2)
        Dim l2 As Integer = 10

        If txtPix1.Text.Contains(",") Then
            Dim pt As New Point(pelritoUtils.getCSVFieldI(0, txtPix1.Text, ","), pelritoUtils.getCSVFieldI(1, txtPix1.Text, ","))
            g.DrawLine(redPen, pt.X - l2, pt.Y, pt.X + l2, pt.Y)
            g.DrawLine(redPen, pt.X, pt.Y - l2, pt.X, pt.Y + l2)
        End If
        If txtPix2.Text.Contains(",") Then
            Dim pt As New Point(pelritoUtils.getCSVFieldI(0, txtPix2.Text, ","), pelritoUtils.getCSVFieldI(1, txtPix2.Text, ","))
            g.DrawLine(redPen, pt.X - l2, pt.Y, pt.X + l2, pt.Y)
            g.DrawLine(redPen, pt.X, pt.Y - l2, pt.X, pt.Y + l2)

        End If
        g.Dispose()
        redPen.Dispose()

        ShowImage(bRot)

    End Sub

    Private Sub RotateImageInDegs(ByVal dRot As Double)
        _dRot = dRot
        ' trkRotate supplies whole degrees, so the label shows integer angles when driven from it.
        Label5.Text = "Rotate Angle: " & dRot.ToString
        ' Before a plan is loaded only the angle is kept, and Browse turns the plan by it.
        If _bmpPreview IsNot Nothing Then ShowImage(RotateImage(_bmpPreview, _dRot))
        ' Pixel positions depend on the angle, so both control points are cleared and the next
        ' click fills the first one again.
        txtPix1.Text = ""
        txtPix2.Text = ""
        SetClickMode(1)
    End Sub

    Private Sub trkRotate_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles trkRotate.Scroll
        RotateImageInDegs(trkRotate.Value)
    End Sub

    Private Sub picBox_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picBox.Click

    End Sub

    Private Sub SetClickMode(ByVal iMode As Integer)
        txtPix1.BackColor = Color.White
        txtPix2.BackColor = Color.White
        If iMode = 1 Then
            txtPix1.BackColor = Color.Aqua
        ElseIf iMode = 2 Then
            txtPix2.BackColor = Color.Aqua
        End If

        _iNextClickMode = iMode
    End Sub

    Private Sub picBox_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picBox.MouseDown

        ' A click before a plan is loaded sets no point.
        If picBox.Image Is Nothing Then Exit Sub

        ' Rotated images are square and picBox is kept square by Form1_Resize, so a zoomed image
        ' fills the box and plain scaling maps the click. Example: a 500-pixel image in a
        ' 250-pixel box turns a click at 100 into 200.
        Dim x As Integer = picBox.Image.Width * e.X / picBox.Width
        Dim y As Integer = picBox.Image.Height * e.Y / picBox.Height

        ' Clicks alternate between the two points, each one moving the highlight to the other box
        ' and redrawing the crosses.
        If _iNextClickMode = 1 Then
            txtPix1.Text = x & "," & y
            SetClickMode(2)
            UpdatePreview()
        ElseIf _iNextClickMode = 2 Then
            txtPix2.Text = x & "," & y
            SetClickMode(1)
            UpdatePreview()
        End If


    End Sub

    Private Sub txtPix1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPix1.TextChanged

    End Sub

    Private Sub txtPix1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles txtPix1.Click
        SetClickMode(1)
    End Sub

    Private Sub txtPix2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPix2.TextChanged

    End Sub

    Private Sub txtPix2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles txtPix2.Click
        SetClickMode(2)
    End Sub

    Private Sub Form1_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' The picture box is made square, with its side the smaller of the room left of GroupBox3
        ' and the height down to its bottom.
        Dim wid As Integer = GroupBox3.Left - picBox.Left * 2
        Dim hgt As Integer = GroupBox3.Top + GroupBox3.Height - picBox.Top * 2
        Dim sz As Integer

        If wid > hgt Then
            sz = hgt
        Else
            sz = wid
        End If

        picBox.Width = sz
        picBox.Height = sz

    End Sub

    Private Sub btnUpload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Acts only on text containing both "xy:" and "latlng:". It keeps the first two fields after
    ''' removing "xy:" and turning spaces into commas.
    ''' </summary>
    Private Sub ValidateGroundCoord(ByVal txt As TextBox)
        Dim sClip = txt.Text

        If Not sClip.Contains("xy:") Then Exit Sub
        If Not sClip.Contains("latlng:") Then Exit Sub

        sClip = sClip.Replace("xy:", "")
        sClip = sClip.Replace(" ", ",")

        sClip = pelritoUtils.getCSVField(0, sClip, ",") & "," & pelritoUtils.getCSVField(1, sClip, ",")

        ' Setting Text raises TextChanged again, but the new text has no "xy:", so the second pass
        ' exits at once.
        txt.Text = sClip

    End Sub

    Private Sub txtGround1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtGround1.TextChanged
        ValidateGroundCoord(txtGround1)
    End Sub

    Private Sub txtGround2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtGround2.TextChanged
        ValidateGroundCoord(txtGround2)

    End Sub

    Private Sub ZipFolder(ByVal sZipFileName As String, ByVal sFolder As String)
        Dim files As String() = Directory.GetFiles(sFolder, "*.*")
        Using zip As ZipFile = New ZipFile()
            For Each filename As String In files
                ' Files are added with an empty archive path, so the zip is flat; subfolders are
                ' not included.
                If File.Exists(filename) Then zip.AddFile(filename, "")
            Next
            zip.Save(sZipFileName)
        End Using

    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click

        ' The world file needs a loaded plan and both control points, in pixels and on the ground.
        If _sLoadedJPG Is Nothing Or Not (txtPix1.Text.Contains(",") And txtPix2.Text.Contains(",") And txtGround1.Text.Contains(",") And txtGround2.Text.Contains(",")) Then
            MessageBox.Show("Load a plan and set both control points first")
            Exit Sub
        End If

        'Delete and reset zip
        Dim sZipFile As String = Path.GetDirectoryName(_sLoadedJPG) & Path.DirectorySeparatorChar & txtOverlayName.Text & "-" & txtLayerName.Text & ".zip"
        If MessageBox.Show("Save as " & sZipFile, "Save", MessageBoxButtons.OKCancel) = Windows.Forms.DialogResult.Cancel Then Exit Sub

        ' Old outputs are deleted first, and each step stops if a file still exists, so a later
        ' existence check shows this run's result.
        pelritoUtils.DeleteFile(sZipFile)

        If File.Exists(sZipFile) Then
            MessageBox.Show("Unable to clear ZIP")
            Exit Sub
        End If

        Dim sNewJPG = Path.GetDirectoryName(_sLoadedJPG) & Path.DirectorySeparatorChar & Path.GetFileNameWithoutExtension(_sLoadedJPG) & " rotated.JPG"
        pelritoUtils.DeleteFile(sNewJPG)
        If File.Exists(sNewJPG) Then
            MessageBox.Show("Unable to Temp JPG")
            Exit Sub
        End If
        Dim iLrgWid, iLrgHgt As Integer
        GenerateLargeRotatedImage(sNewJPG, iLrgWid, iLrgHgt)

        ' The world file must be written before tiling, because SplitFile reads the .jgw beside
        ' sNewJPG through GetWorldFileCoords.
        SaveJGWFile(sNewJPG, iLrgWid, iLrgHgt)

        Dim sTargetFolder = Path.GetDirectoryName(_sLoadedJPG) & Path.DirectorySeparatorChar & Path.GetFileNameWithoutExtension(_sLoadedJPG)
        CarveRasterTiles(sNewJPG, sTargetFolder)

        ' The tile folder is named after the loaded plan and sits beside it. Everything in it,
        ' including Index.INX, goes into the zip.
        ZipFolder(sZipFile, sTargetFolder)

        ' Tiling leaves the last tile in picBox, so the rotated preview is shown again and the tile released.
        ShowImage(RotateImage(_bmpPreview, _dRot))

        If Not File.Exists(sZipFile) Then
            MessageBox.Show("Unable to save ZIP")
            Exit Sub
        End If

        MessageBox.Show("Complete")

    End Sub
End Class
