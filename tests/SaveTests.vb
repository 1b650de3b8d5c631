Public Class SaveTests

    ' Job 6: Save writes the turned plan with its world file, the tiles with Index.INX, and the zip.
    <Fact>
    Sub SaveWritesGeoreferencedPlanTilesAndZip()
        Dim sPlan = DrawPlan(4000, 3000)
        Dim sFolder = Path.GetDirectoryName(sPlan)
        Using f = ShownForm()
            LoadPlan(f, sPlan)
            f.trkRotate.Value = 30
            CallPrivate(f, "trkRotate_Scroll", f.trkRotate, EventArgs.Empty)
            f.txtPix1.Text = "100,400"
            f.txtPix2.Text = "300,100"
            f.txtGround1.Text = "1000,2000"
            f.txtGround2.Text = "1800,3200"

            Dim sZip = Path.Combine(sFolder, "1stFloor-Bld001.zip")
            Using answers As New DialogAnswers("OK", "OK")
                f.btnSave.PerformClick()
                Assert.Equal({"Save as " & sZip, "Complete"}, answers.Messages)
            End Using

            ' 800 ground units over 200 preview pixels is 4 a pixel, so the 500 px preview spans
            ' 2000 units from X 1000 - 100*4 = 600, and its top is at Y 2000 + 400*4 = 3600.
            Using bmp As New Bitmap(Path.Combine(sFolder, "plan rotated.JPG"))
                Assert.Equal(New Size(3333, 3333), bmp.Size)
            End Using
            Dim dJGW = File.ReadAllLines(Path.Combine(sFolder, "plan rotated.jgw")).Select(Function(s) CDbl(s)).ToArray()
            Dim dExpected = {2000 / 3333, 0, 0, -2000 / 3333, 600, 3600}
            Assert.Equal(6, dJGW.Length)
            For i = 0 To 5
                Assert.Equal(dExpected(i), dJGW(i), 9)
            Next

            ' 3333 px cut 4 by 4: tiles of 500 ground units, listed row by row from the top.
            Dim sIndex = File.ReadAllLines(Path.Combine(sFolder, "plan", "Index.INX"))
            Assert.Equal(16, sIndex.Length)
            For i = 0 To 15
                Dim sFields = sIndex(i).Split(","c)
                Dim x = i Mod 4, y = i \ 4
                Assert.Equal(x & "x" & y & ".JPG", sFields(0))
                Dim dCorners = {600 + 500 * x, 3600 - 500 * y, 1100 + 500 * x, 3100 - 500 * y}
                For c = 0 To 3
                    Assert.Equal(dCorners(c), CDbl(sFields(c + 1)), 6)
                Next
                Using tile As New Bitmap(Path.Combine(sFolder, "plan", sFields(0)))
                    Assert.Equal(New Size(833, 833), tile.Size)
                End Using
            Next

            Using zip = Ionic.Zip.ZipFile.Read(sZip)
                Assert.Equal(Directory.GetFiles(Path.Combine(sFolder, "plan")).Select(Function(s) Path.GetFileName(s)).OrderBy(Function(s) s),
                             zip.EntryFileNames.OrderBy(Function(s) s))
                Assert.Equal(17, zip.Count)
            End Using
        End Using
    End Sub

    ' The branches Save rests on: no plan or no control points, Cancel at "Save as", no world file,
    ' and an extension that is not tiled.
    <Fact>
    Sub SaveWritesNothingWhereItCannot()
        Dim sPlan = DrawPlan(400, 300)
        Dim sFolder = Path.GetDirectoryName(sPlan)
        Dim sMissing = {"Load a plan and set both control points first"}
        Using f = ShownForm()
            f.txtPix1.Text = "10,10"
            f.txtPix2.Text = "20,20"
            f.txtGround1.Text = "0,0"
            f.txtGround2.Text = "10,10"
            Using answers As New DialogAnswers("OK")
                f.btnSave.PerformClick()
                Assert.Equal(sMissing, answers.Messages)
            End Using

            ' Browse clears the pixel points.
            LoadPlan(f, sPlan)
            Using answers As New DialogAnswers("OK")
                f.btnSave.PerformClick()
                Assert.Equal(sMissing, answers.Messages)
            End Using

            f.txtPix1.Text = "10,10"
            f.txtPix2.Text = "20,20"
            Using New DialogAnswers("Cancel")
                f.btnSave.PerformClick()
            End Using
            Assert.Equal({sPlan}, Directory.GetFileSystemEntries(sFolder))

            Assert.False(f.GetWorldFileCoords(sPlan, 0, 0, 0, 0))

            Dim sPng = Path.Combine(sFolder, "plan.png")
            File.Copy(sPlan, sPng)
            File.WriteAllText(Path.ChangeExtension(sPng, ".jgw"), "1" & vbLf & "0" & vbLf & "0" & vbLf & "-1" & vbLf & "0" & vbLf & "0")
            CallPrivate(f, "CarveRasterTiles", sPng, Path.Combine(sFolder, "tiles"))
            Assert.Empty(Directory.GetFiles(Path.Combine(sFolder, "tiles")))
        End Using
    End Sub

End Class
