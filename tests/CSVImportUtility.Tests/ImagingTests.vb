Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Reflection

''' <summary>
''' Image work of the import: "Convert Image Doc to Tif", the TIF page count and a mapping's compress
''' option, through the program's own functions and the native stand-ins.
''' </summary>
<Collection("appPath")>
Public Class ImagingTests
    Inherits AppPathTestBase

    ''' <summary>A 60x30 colour BMP (96 dpi).</summary>
    Private Function MakeBmp() As String
        Dim sBmp As String = Path.Combine(sDir, "scan.bmp")
        Using oBmp As New Bitmap(60, 30)
            Using g As Graphics = Graphics.FromImage(oBmp)
                g.Clear(Color.Orange)
            End Using
            oBmp.Save(sBmp, ImageFormat.Bmp)
        End Using
        Return sBmp
    End Function

    <Fact>
    Public Sub BmpIsConvertedToATif()
        Dim sTif As String = Path.Combine(sDir, "scan.TIF")
        Dim iPages As Integer
        Using oForm As New frmCSVImport
            Assert.Equal(1, oForm.ConvertAllFormatImages(MakeBmp(), "BMP", sTif))
        End Using
        Assert.Equal(1, mdlGlobal.NGIMFLT6_GetPageCountTif6(sTif, iPages))
        Assert.Equal(1, iPages)
    End Sub

    <Fact>
    Public Sub CompressionRewritesEveryPageAtTheMappedSizeAndColour()
        Dim sTif As String = Path.Combine(sDir, "in", "three.tif")
        Dim hDib, iPages, iColour As Integer
        Directory.CreateDirectory(Path.GetDirectoryName(sTif))
        Assert.Equal(1, mdlGlobal.NGIMFLBM_LoadDIB(MakeBmp(), hDib))
        For i As Integer = 1 To 3
            Assert.Equal(1, mdlGlobal.NGIMFLT6_StoreTif6(hDib, sTif, i, 0, New DataStructureModule.tagCompInfo With {.CompScheme = 5}))
        Next
        mdlFunctions.FreeHandle(hDib)
        Assert.Equal(1, mdlGlobal.NGIMFLT6_GetPageCountTif6(sTif, iPages))
        Assert.Equal(3, iPages)

        Using oForm As New frmCSVImport
            GetType(frmCSVImport).GetField("linkinfoValues", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(oForm,
                New DataStructureModule.TagLinkInformation With {.ImageSize = "50*50", .ImageColor = "GRAY8", .CompressImage = "True"})
            Assert.Equal(1L, GetType(frmCSVImport).GetMethod("ImageCompression", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(oForm, New Object() {sTif, iPages, "tif"}))
        End Using

        ' 96 dpi down to 50 dpi: 60x30 pixels become 31x16, in 8-bit gray, still three pages.
        Assert.Equal(1, mdlGlobal.NGIMFLT6_GetPageCountTif6(sTif, iPages))
        Assert.Equal(3, iPages)
        Assert.Equal(1, mdlGlobal.NGIMFLT6_CheckTif6ForColor(sTif, iColour))
        Assert.Equal(4, iColour)
        Using oImage As Image = Image.FromFile(sTif)
            Assert.Equal(New Size(31, 16), oImage.Size)
        End Using
    End Sub
End Class
