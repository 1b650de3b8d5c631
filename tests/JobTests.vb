Public Class JobTests

    ' Job 2: Browse shows a square preview at one tenth and keeps a copy capped at 3000 wide.
    <Fact>
    Sub BrowseLoadsPlanUnlessCancelled()
        Dim sPlan = DrawPlan(4000, 3000)
        Using f = ShownForm()
            Using New DialogAnswers("Cancel")
                f.btnLoad.PerformClick()
            End Using
            Assert.Null(f.picBox.Image)

            LoadPlan(f, sPlan)
            Assert.Equal(New Size(500, 500), f.picBox.Image.Size)
            Assert.Equal(New Size(2667, 2000), CType(PrivateField(f, "_bmpLarger"), Bitmap).Size)
            Assert.Equal(Color.Aqua, f.txtPix1.BackColor)
        End Using
    End Sub

    ' Job 3: the slider turns the preview and clears both pixel points.
    <Fact>
    Sub SliderRotatesPreviewAndClearsPoints()
        Using f = ShownForm()
            ' Before a plan is loaded the slider only keeps its angle.
            CallPrivate(f, "trkRotate_Scroll", f.trkRotate, EventArgs.Empty)
            Assert.Null(f.picBox.Image)

            LoadPlan(f, DrawPlan(4000, 3000))
            ' Above the unturned 400x300 preview, inside it once turned by 30 degrees.
            Dim ptAbove As New Point(250, 90)
            Assert.Equal(Color.White.ToArgb(), CType(f.picBox.Image, Bitmap).GetPixel(ptAbove.X, ptAbove.Y).ToArgb())
            f.txtPix1.Text = "1,2"
            f.txtPix2.Text = "3,4"

            f.trkRotate.Value = 30
            CallPrivate(f, "trkRotate_Scroll", f.trkRotate, EventArgs.Empty)

            Assert.Equal("Rotate Angle: 30", f.Label5.Text)
            Assert.Equal("", f.txtPix1.Text)
            Assert.Equal("", f.txtPix2.Text)
            Assert.True(CType(f.picBox.Image, Bitmap).GetPixel(ptAbove.X, ptAbove.Y).GetBrightness() < 0.5)
        End Using
    End Sub

    ' Job 4: clicks on the picture fill point 1 then point 2 in preview pixels, with red crosses.
    <Fact>
    Sub ClicksFillPointsInTurn()
        Using f = ShownForm()
            ' A click before a plan is loaded sets no point.
            CallPrivate(f, "picBox_MouseDown", f.picBox, New MouseEventArgs(MouseButtons.Left, 1, 100, 50, 0))
            Assert.Equal("", f.txtPix1.Text)

            LoadPlan(f, DrawPlan(4000, 3000))
            f.picBox.Size = New Size(250, 250)

            CallPrivate(f, "picBox_MouseDown", f.picBox, New MouseEventArgs(MouseButtons.Left, 1, 100, 50, 0))
            Assert.Equal("200,100", f.txtPix1.Text)
            Assert.Equal(Color.Aqua, f.txtPix2.BackColor)
            Assert.Equal(Color.Red.ToArgb(), CType(f.picBox.Image, Bitmap).GetPixel(200, 100).ToArgb())

            CallPrivate(f, "picBox_MouseDown", f.picBox, New MouseEventArgs(MouseButtons.Left, 1, 25, 200, 0))
            Assert.Equal("50,400", f.txtPix2.Text)
            Assert.Equal(Color.Aqua, f.txtPix1.BackColor)
            Assert.Equal(Color.Red.ToArgb(), CType(f.picBox.Image, Bitmap).GetPixel(200, 100).ToArgb())

            ' A click on the second Pixel Location box makes point 2 the next one.
            CallPrivate(f, "txtPix2_Click", f.txtPix2, EventArgs.Empty)
            CallPrivate(f, "picBox_MouseDown", f.picBox, New MouseEventArgs(MouseButtons.Left, 1, 10, 10, 0))
            Assert.Equal("200,100", f.txtPix1.Text)
            Assert.Equal("20,20", f.txtPix2.Text)
        End Using
    End Sub

    ' Job 5: a pasted "xy:X Y latlng:..." becomes "X,Y" in either box; other text stays.
    <Fact>
    Sub PastedGroundCoordinatesBecomeXY()
        Using f = ShownForm()
            f.txtGround1.Text = "xy:1000 2000 latlng:45.5 -122.6"
            f.txtGround2.Text = "xy:1500 1800 latlng:45.6 -122.7"
            Assert.Equal("1000,2000", f.txtGround1.Text)
            Assert.Equal("1500,1800", f.txtGround2.Text)

            f.txtGround1.Text = "1500,1800"
            Assert.Equal("1500,1800", f.txtGround1.Text)
        End Using
    End Sub

    ' Job 7: after a resize the picture box is square, the smaller of the two spaces beside the panel.
    <Fact>
    Sub ResizeKeepsPictureSquare()
        Using f = ShownForm()
            For Each sz In {New Size(1100, 600), New Size(800, 900)}
                f.Size = sz
                Dim iWid = f.GroupBox3.Left - f.picBox.Left * 2
                Dim iHgt = f.GroupBox3.Bottom - f.picBox.Top * 2
                Assert.NotEqual(iWid, iHgt)
                Assert.Equal(Math.Min(iWid, iHgt), f.picBox.Width)
                Assert.Equal(Math.Min(iWid, iHgt), f.picBox.Height)
            Next
        End Using
    End Sub

End Class
