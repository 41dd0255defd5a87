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
    Private Function MakeBmp(Optional ByVal sName As String = "scan", Optional ByVal sColour As String = "Orange") As String
        ' Files go into the per-test sDir, so names like "scan" can clash only within one test.
        Dim sBmp As String = Path.Combine(sDir, sName & ".bmp")
        Using oBmp As New Bitmap(60, 30)
            Using g As Graphics = Graphics.FromImage(oBmp)
                g.Clear(Color.FromName(sColour))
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
            ' ConvertAllFormatImages reports success as 1; the page count below checks that the
            ' TIF has a single page.
            Assert.Equal(1, oForm.ConvertAllFormatImages(MakeBmp(), "BMP", sTif))
        End Using
        Assert.Equal(1, mdlGlobal.NGIMFLT6_GetPageCountTif6(sTif, iPages))
        Assert.Equal(1, iPages)
    End Sub

    ''' <summary>A 16x8 PCX page (8 bits, 72 dpi) of palette entry iShade, a gray ramp; each byte is a run of one.</summary>
    Private Function PcxPage(ByVal iShade As Byte) As Byte()
        ' Starts from 128 zero bytes; only the offsets listed next are then set.
        Dim oPcx As New List(Of Byte)(New Byte(127) {})
        oPcx(0) = 10 : oPcx(1) = 5 : oPcx(2) = 1 : oPcx(3) = 8 : oPcx(8) = 15 : oPcx(10) = 7
        oPcx(12) = 72 : oPcx(14) = 72 : oPcx(65) = 1 : oPcx(66) = 16 : oPcx(68) = 1
        ' 16 * 8 = 128 pairs, one for each pixel of the page, every pixel set to entry iShade.
        For i As Integer = 1 To 16 * 8
            oPcx.AddRange(New Byte() {&HC1, iShade})
        Next
        oPcx.Add(12)
        ' Entry i is the gray (i, i, i), so a page of shade 200 reads back with red 200.
        For i As Integer = 0 To 255
            oPcx.AddRange(New Byte() {CByte(i), CByte(i), CByte(i)})
        Next
        ' The page is 128 + 256 + 1 + 768 = 1153 bytes long, and that length places the second DCX
        ' page.
        Return oPcx.ToArray()
    End Function

    <Fact>
    Public Sub PcxAndEveryPageOfADcxAreConvertedToATif()
        Dim sPcx As String = Path.Combine(sDir, "page.pcx"), sDcx As String = Path.Combine(sDir, "fax.dcx")
        Dim sTif As String = Path.Combine(sDir, "page.TIF"), sDcxTif As String = Path.Combine(sDir, "fax.TIF")
        Dim iPages As Integer
        Dim oPage() As Byte = PcxPage(40)
        File.WriteAllBytes(sPcx, oPage)
        ' DCX: its mark, the offsets of its two pages ended by 0, then the pages.
        Dim oDcx As New List(Of Byte)(BitConverter.GetBytes(987654321))
        ' The mark, the two offsets and the closing 0 are four 4-byte values, so page one starts
        ' at 16 and page two at 16 + 1153 = 1169.
        oDcx.AddRange(BitConverter.GetBytes(16))
        oDcx.AddRange(BitConverter.GetBytes(16 + oPage.Length))
        oDcx.AddRange(BitConverter.GetBytes(0))
        oDcx.AddRange(oPage)
        oDcx.AddRange(PcxPage(200))
        File.WriteAllBytes(sDcx, oDcx.ToArray())

        Using oForm As New frmCSVImport
            Assert.Equal(1, oForm.ConvertAllFormatImages(sPcx, "PCX", sTif))
            Assert.Equal(1, oForm.ConvertAllFormatImages(sDcx, "DCX", sDcxTif))
            ' A BMP given as PCX must not come back as 1, so the content has to match the declared
            ' type for a conversion to succeed.
            Assert.NotEqual(1, oForm.ConvertAllFormatImages(MakeBmp(), "PCX", Path.Combine(sDir, "bmp.TIF")))
        End Using

        Assert.Equal(1, mdlGlobal.NGIMFLT6_GetPageCountTif6(sTif, iPages))
        Assert.Equal(1, iPages)
        Assert.Equal(1, mdlGlobal.NGIMFLT6_GetPageCountTif6(sDcxTif, iPages))
        Assert.Equal(2, iPages)
        Using oImage As New Bitmap(sDcxTif)
            ' Frame index 1 is the second page, the one built from shade 200.
            oImage.SelectActiveFrame(FrameDimension.Page, 1)
            Assert.Equal(New Size(16, 8), oImage.Size)
            Assert.Equal(200, oImage.GetPixel(3, 3).R)
        End Using
    End Sub

    <Fact>
    Public Sub CompressionRewritesEveryPageAtTheMappedSizeAndColour()
        Dim sTif As String = Path.Combine(sDir, "in", "three.tif")
        Dim hDib, hBlue, hSmallBlue, iPages, iColour As Integer
        Directory.CreateDirectory(Path.GetDirectoryName(sTif))
        ' Each load gives a native image handle; all three handles are freed once the TIF has been
        ' written.
        Assert.Equal(1, mdlGlobal.NGIMFLBM_LoadDIB(MakeBmp(), hDib))
        ' Page 2 is blue and already at the mapped 50 dpi.
        Assert.Equal(1, mdlGlobal.NGIMFLBM_LoadDIB(MakeBmp("blue", "Blue"), hBlue))
        Assert.Equal(1, mdlGlobal.NGIMAPRS_ResizeDIB(hBlue, 50, 50, 0, hSmallBlue))
        For i As Integer = 1 To 3
            ' Page 2 uses the resized blue handle and pages 1 and 3 the orange one, so the pages
            ' differ in size and colour before compression.
            Assert.Equal(1, mdlGlobal.NGIMFLT6_StoreTif6(If(i = 2, hSmallBlue, hDib), sTif, i, 0, New DataStructureModule.tagCompInfo With {.CompScheme = 5}))
        Next
        mdlFunctions.FreeHandle(hDib)
        mdlFunctions.FreeHandle(hBlue)
        mdlFunctions.FreeHandle(hSmallBlue)
        Assert.Equal(1, mdlGlobal.NGIMFLT6_GetPageCountTif6(sTif, iPages))
        Assert.Equal(3, iPages)

        Using oForm As New frmCSVImport
            ' linkinfoValues is private, so the mapping is set through reflection; its ImageSize
            ' "50*50" and ImageColor "GRAY8" are what the rewrite must apply to every page.
            GetType(frmCSVImport).GetField("linkinfoValues", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(oForm,
                New DataStructureModule.TagLinkInformation With {.ImageSize = "50*50", .ImageColor = "GRAY8", .CompressImage = "True"})
            ' The expected value is written as a Long because it is compared with the boxed result
            ' of a reflected call, and a boxed Long 1 does not equal a boxed Integer 1.
            Assert.Equal(1L, GetType(frmCSVImport).GetMethod("ImageCompression", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(oForm, New Object() {sTif, iPages, "tif"}))
        End Using

        ' 96 dpi down to 50 dpi: 60x30 pixels become 31x16, in 8-bit gray, still three pages.
        Assert.Equal(1, mdlGlobal.NGIMFLT6_GetPageCountTif6(sTif, iPages))
        ' Compression rewrites the pages in place, so the count must still be three.
        Assert.Equal(3, iPages)
        Assert.Equal(1, mdlGlobal.NGIMFLT6_CheckTif6ForColor(sTif, iColour))
        Assert.Equal(4, iColour)
        Using oImage As New Bitmap(sTif)
            ' 60 * 50 / 96 = 31.25 and 30 * 50 / 96 = 15.625, which come out as 31 x 16 pixels.
            Assert.Equal(New Size(31, 16), oImage.Size)
            ' Orange turns into a light gray above 100 and the blue page into a dark gray below
            ' it, which shows each page was converted from its own image.
            Assert.True(oImage.GetPixel(3, 3).R > 100)
            oImage.SelectActiveFrame(FrameDimension.Page, 1)
            ' The blue page, already at 50 dpi, also ends at 31 x 16.
            Assert.Equal(New Size(31, 16), oImage.Size)
            Assert.True(oImage.GetPixel(3, 3).R < 100)
        End Using
    End Sub
End Class
