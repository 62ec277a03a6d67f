Imports System.IO


Public Class ImagingVariables

    ''' <summary>
    ''' Every field below is an uninitialised array reference, so reading one before assignment
    ''' gives Nothing; StringImage handles that case by returning Nothing.
    ''' </summary>
    Public GenericIcon() As Byte

    Public ErrorIcon() As Byte
    Public SmallBanner() As Byte
    Public LargeBanner() As Byte
    Public SplashBanner() As Byte
    Public StatusIcon() As Byte
    Public InfoIcon() As Byte
    Public WarningIcon() As Byte
    Public NavigationArrow() As Byte
    Public NavigationBack() As Byte
    Public NavigationForward() As Byte

    Public PrimaryIcon() As Byte
    Public PrimaryIconHover() As Byte
    Public PrimaryIconPressed() As Byte
    Public PrimaryIconDisabled() As Byte
    Public SecondaryIcon() As Byte
    Public SecondaryIconHover() As Byte
    Public SecondaryIconPressed() As Byte
    Public TertiaryIcon() As Byte
    Public TertiaryIconHover() As Byte
    Public TertiaryIconPressed() As Byte
    Public QuaternaryIcon() As Byte
    Public QuaternaryIconHover() As Byte
    Public QuaternaryIconPressed() As Byte


    Public CutIcon() As Byte
    Public CutIconHover() As Byte
    Public CutIconPressed() As Byte

    Public gifCopy() As Byte
    Public gifCopy0() As Byte
    Public gifCopy1() As Byte

    Public gifPaste() As Byte
    Public gifPaste0() As Byte
    Public gifPaste1() As Byte

    Public gifUndo() As Byte
    Public gifUndo0() As Byte
    Public gifUndo1() As Byte

    Public gifFind() As Byte
    Public gifFind0() As Byte
    Public gifFind1() As Byte

    Public gifReplace() As Byte
    Public gifReplace0() As Byte
    Public gifReplace1() As Byte

    Public gifFont() As Byte
    Public gifFont0() As Byte
    Public gifFont1() As Byte

    Public SearchIcon() As Byte
    Public SearchIconVariant0() As Byte
    Public SearchIconVariant1() As Byte
    Public SearchIconVariant2() As Byte
    Public SearchIconVariant3() As Byte
    Public SearchIconVariant4() As Byte
    Public SearchIconVariant5() As Byte
    Public SearchIconVariant6() As Byte
    Public SearchIconVariant7() As Byte
    Public SearchIconVariant8() As Byte
    Public SearchIconVariant9() As Byte
    Public SearchIconVariant10() As Byte
    Public SearchIconVariant11() As Byte
    Public SearchIconVariant12() As Byte

    Public PropertiesIcon() As Byte
    Public PropertiesIconHover() As Byte

    Public ReplGif() As Byte

    Public TreeEdit() As Byte

    Public TreeEdit1() As Byte

    Public gifNewXML() As Byte
    Public gifNewXML1() As Byte

    Public NewXsdIcon() As Byte
    Public NewXsdIconHover() As Byte

    Public gifOpen() As Byte
    Public gifOpen1() As Byte

    Public gifSave() As Byte
    Public gifSave1() As Byte

    Public gifPrint() As Byte
    Public gifPrint0() As Byte
    Public gifPrint1() As Byte

    Public gifAssignTo() As Byte
    Public gifAssignTo1() As Byte

    Public gifOpenTo() As Byte
    Public gifOpenTo1() As Byte

    Public gifAssignFrom() As Byte
    Public gifAssignFrom1() As Byte

    Public gifDTOtool1() As Byte
    Public gifDTOtool2() As Byte
    Public gifDTOtool3() As Byte
    Public gifDTOtool4() As Byte

    Public gifFilter() As Byte
    Public gifFilter0() As Byte
    Public gifFilter1() As Byte

    Public FilterDescIcon() As Byte
    Public FilterDescIconHover() As Byte

    Public gifRship() As Byte
    Public gifRship1() As Byte

    Public gifConnect() As Byte
    Public gifConnect1() As Byte

    Public gifTblDesign() As Byte
    Public gifTblDesign0() As Byte
    Public gifTblDesign1() As Byte

    Public gifConvert() As Byte
    Public gifConvert0() As Byte
    Public gifConvert1() As Byte

    ''' <summary>
    ''' Decodes an encoded image byte array into an Image. It never throws: any failure, such as a
    ''' Nothing array or bytes that are not a recognised image format, yields Nothing, so callers
    ''' must check the result before using it.
    ''' </summary>
    Public Function StringImage(ByVal ImgByte() As Byte) As System.Drawing.Image
        Try

            ' The MemoryStream is left open because Image.FromStream needs its source stream to
            ' stay readable for the life of the returned image. A Nothing argument makes the
            ' MemoryStream constructor throw, and an empty array makes FromStream throw; both
            ' exceptions land in the Catch below.
            Return System.Drawing.Image.FromStream(New MemoryStream(ImgByte))
        Catch ex As Exception
            ' Every exception is swallowed here, so the caller only sees Nothing and cannot tell
            ' missing data apart from corrupt data.
            Return Nothing
        End Try

    End Function


End Class
