''' <summary>
''' Computes a two-byte table-driven CRC over the start of a byte buffer and returns it as a
''' CRCResult pair. cCRC keeps a two-byte register in that result object. Each input byte is
''' combined with one register byte to pick an index into two 256-position lookup tables, and the
''' looked-up values form the next register. The tables are shared and never written, so each call
''' depends only on its arguments.
''' </summary>
Public Module CRC

    ''' <summary>
    ''' Looked up with an index built from a Byte Xor Byte, so the index is always in 0 to 255; this
    ''' table has sixteen rows of sixteen entries, which covers every index.
    ''' </summary>
    Private auchCRCHi As Byte() = { _
            &H0, &HC1, &H81, &H40, &H1, &HC0, &H80, &H41, &H1, &HC0, &H80, &H41, &H0, &HC1, &H81, &H40, _
            &H1, &HC0, &H80, &H41, &H0, &HC1, &H81, &H40, &H0, &HC1, &H81, &H40, &H1, &HC0, &H80, &H41, _
            &H1, &HC0, &H80, &H41, &H0, &HC1, &H81, &H40, &H0, &HC1, &H81, &H40, &H1, &HC0, &H80, &H41, _
            &H0, &HC1, &H81, &H40, &H1, &HC0, &H80, &H41, &H1, &HC0, &H80, &H41, &H0, &HC1, &H81, &H40, _
            &H1, &HC0, &H80, &H41, &H0, &HC1, &H81, &H40, &H0, &HC1, &H81, &H40, &H1, &HC0, &H80, &H41, _
            &H0, &HC1, &H81, &H40, &H1, &HC0, &H80, &H41, &H1, &HC0, &H80, &H41, &H0, &HC1, &H81, &H40, _
            &H0, &HC1, &H81, &H40, &H1, &HC0, &H80, &H41, &H1, &HC0, &H80, &H41, &H0, &HC1, &H81, &H40, _
            &H1, &HC0, &H80, &H41, &H0, &HC1, &H81, &H40, &H0, &HC1, &H81, &H40, &H1, &HC0, &H80, &H41, _
            &H1, &HC0, &H80, &H41, &H0, &HC1, &H81, &H40, &H0, &HC1, &H81, &H40, &H1, &HC0, &H80, &H41, _
            &H0, &HC1, &H81, &H40, &H1, &HC0, &H80, &H41, &H1, &HC0, &H80, &H41, &H0, &HC1, &H81, &H40, _
            &H0, &HC1, &H81, &H40, &H1, &HC0, &H80, &H41, &H1, &HC0, &H80, &H41, &H0, &HC1, &H81, &H40, _
            &H1, &HC0, &H80, &H41, &H0, &HC1, &H81, &H40, &H0, &HC1, &H81, &H40, &H1, &HC0, &H80, &H41, _
            &H0, &HC1, &H81, &H40, &H1, &HC0, &H80, &H41, &H1, &HC0, &H80, &H41, &H0, &HC1, &H81, &H40, _
            &H1, &HC0, &H80, &H41, &H0, &HC1, &H81, &H40, &H0, &HC1, &H81, &H40, &H1, &HC0, &H80, &H41, _
            &H1, &HC0, &H80, &H41, &H0, &HC1, &H81, &H40, &H0, &HC1, &H81, &H40, &H1, &HC0, &H80, &H41, _
            &H0, &HC1, &H81, &H40, &H1, &HC0, &H80, &H41, &H1, &HC0, &H80, &H41, &H0, &HC1, &H81, &H40 _
            }
    '********************************************************************************************
    'CRC低位字节表
    '********************************************************************************************
    '
    Private auchCRCLo As Byte() = { _
            &H0, &HC0, &HC1, &H1, &HC3, &H3, &H2, &HC2, &HC6, &H6, &H7, &HC7, &H5, _
            &HC5, &HC4, &H4, &HCC, &HC, &HD, &HCD, &HF, &HCF, &HCE, _
            &HE, &HA, &HCA, &HCB, &HB, &HC9, &H9, &H8, &HC8, &HD8, _
            &H18, &H19, &HD9, &H1B, &HDB, &HDA, &H1A, &H1E, _
            &HDE, &HDF, &H1F, &HDD, &H1D, &H1C, &HDC, &H14, _
            &HD4, &HD5, &H15, &HD7, &H17, &H16, &HD6, &HD2, _
            &H12, &H13, &HD3, &H11, &HD1, &HD0, &H10, _
            &HF0, &H30, &H31, &HF1, &H33, &HF3, &HF2, &H32, _
            &H36, &HF6, &HF7, &H37, &HF5, &H35, &H34, _
            &HF4, &H3C, &HFC, &HFD, &H3D, &HFF, &H3F, &H3E, _
            &HFE, &HFA, &H3A, &H3B, &HFB, &H39, &HF9, _
            &HF8, &H38, &H28, &HE8, &HE9, &H29, &HEB, &H2B, _
            &H2A, &HEA, &HEE, &H2E, &H2F, &HEF, &H2D, _
            &HED, &HEC, &H2C, &HE4, &H24, &H25, &HE5, &H27, _
            &HE7, &HE6, &H26, &H22, &HE2, &HE3, &H23, _
            &HE1, &H21, &H20, &HE0, &HA0, &H60, &H61, &HA1, _
            &H63, &HA3, &HA2, &H62, &H66, &HA6, &HA7, _
            &H67, &HA5, &H65, &H64, &HA4, &H6C, &HAC, _
            &HAD, &H6D, &HAF, &H6F, &H6E, &HAE, &HAA, _
            &H6A, &H6B, &HAB, &H69, &HA9, &HA8, &H68, _
            &H78, &HB8, &HB9, &H79, &HBB, &H7B, &H7A, _
            &HBA, &HBE, &H7E, &H7F, &HBF, &H7D, &HBD, _
            &HBC, &H7C, &HB4, &H74, &H75, &HB5, &H77, _
            &HB7, &HB6, &H76, &H72, &HB2, &HB3, &H73, _
            &HB1, &H71, &H70, &HB0, &H50, &H90, &H91, _
            &H51, &H93, &H53, &H52, &H92, &H96, &H56, _
            &H57, &H97, &H55, &H95, &H94, &H54, &H9C, _
            &H5C, &H5D, &H9D, &H5F, &H9F, &H9E, &H5E, _
            &H5A, &H9A, &H9B, &H5B, &H99, &H59, &H58, _
            &H98, &H88, &H48, &H49, &H89, &H4B, &H8B, _
            &H8A, &H4A, &H4E, &H8E, &H8F, &H4F, &H8D, _
            &H4D, &H4C, &H8C, &H44, &H84, &H85, &H45, _
            &H87, &H47, &H46, &H86, &H82, &H42, &H43, _
            &H83, &H41, &H81, &H80, &H40 _
            }


    ''' <summary>
    ''' Only the first ByteCount bytes of CommuBuf are processed, so at most 255 bytes per call.
    ''' ByteCount must not exceed the buffer length, or the loop throws IndexOutOfRangeException.
    ''' </summary>
    Public Function cCRC(ByVal CommuBuf() As Byte, ByVal ByteCount As Byte) As CRCResult
        Dim iIndex As Integer, i As Integer = 0
        Dim CRCResult As New CRCResult
        ' Both register bytes start at &HFF, so a ByteCount of 0 skips the loop and returns FF/FF.
        CRCResult.CRCH = &HFF
        CRCResult.CRCL = &HFF
        ' ByteCount - 1 is computed as an Integer, so a count of 0 gives an empty 0 To -1 range
        ' rather than a Byte underflow.
        For i = 0 To ByteCount - 1
            ' Worked example with a single input byte &HFF: iIndex = &HFF Xor &HFF = 0.
            iIndex = (CRCResult.CRCH Xor CommuBuf(i))
            CRCResult.CRCH = CRCResult.CRCL Xor auchCRCHi(iIndex)
            ' The new low byte comes straight from the table, so the one-byte example ends with
            ' CRCH = &HFF and CRCL = &H00.
            CRCResult.CRCL = auchCRCLo(iIndex)
        Next
        Return CRCResult
    End Function
End Module

''' <summary>
''' Mutable holder that serves as the working register inside cCRC and is then returned to the
''' caller.
''' </summary>
Public Class CRCResult

    ''' <summary>
    ''' The register byte that gets XORed with each input byte to form the table index.
    ''' </summary>
    Public CRCH As Byte
    ''' <summary>
    ''' Takes the auchCRCLo value each step, then is XORed into CRCH on the following step.
    ''' </summary>
    Public CRCL As Byte

End Class
