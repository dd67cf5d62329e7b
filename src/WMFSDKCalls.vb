Imports System
Imports System.Text

Public Class WMFSDKCalls

    ''' <summary>
    ''' Reads tag fields from the file header. Any field whose attribute is missing or has another
    ''' type keeps its default.
    ''' </summary>
    Public Shared Function GetAttributes(ByVal filename As String) As WMAFileInfo
        Dim attributes As New WMAFileInfo
        Dim hr As UInteger
        Dim hr_int As Integer = 0
        Dim _editor As WMFSDKWrapper.IWMMetadataEditor
        Dim _headerInfo As WMFSDKWrapper.IWMHeaderInfo3
        Dim _type As WMFSDKWrapper.WMT_ATTR_DATATYPE

        ' Creates the metadata editor
        hr = WMFSDKWrapper.WMFSDKFunctions.WMCreateEditor(_editor)
        ' The bits are taken as they are, so a failing HRESULT, top bit set, gives a negative value.
        hr_int = BitConverter.ToInt32(BitConverter.GetBytes(hr), 0)
        ' Without an editor there is nothing to close, so this exit skips Close.
        If hr_int <> 0 Then
            Return attributes
        End If
        ' Open the file for editing
        hr = _editor.Open(filename)
        hr_int = BitConverter.ToInt32(BitConverter.GetBytes(hr), 0)
        If hr_int <> 0 Then
            _editor.Close()
            Return attributes
        End If

        Dim b() As Byte
        Try

            ' cast the editor to the header info 3 interface
            _headerInfo = CType(_editor, WMFSDKWrapper.IWMHeaderInfo3)
            ' get the bitrate
            b = GetAttributeByName(_headerInfo, "bitrate", _type)
            ' Each type check guards its conversion, because the buffer layout is only known once
            ' pType says DWORD, STRING, QWORD or BINARY.
            If _type = WMFSDKWrapper.WMT_ATTR_DATATYPE.WMT_TYPE_DWORD Then
                ' ToUInt32 reads the first four bytes in machine byte order. Widening to Long
                ' keeps values above 2,147,483,647 positive.
                attributes.Bitrate = Convert.ToInt64(BitConverter.ToUInt32(b, 0))
            End If

            ' get the album title
            b = GetAttributeByName(_headerInfo, "WM/AlbumTitle", _type)
            If _type = WMFSDKWrapper.WMT_ATTR_DATATYPE.WMT_TYPE_STRING Then
                attributes.AlbumTitle = ConvertToString(b)
            End If

            ' get the genre
            b = GetAttributeByName(_headerInfo, "WM/Genre", _type)
            If _type = WMFSDKWrapper.WMT_ATTR_DATATYPE.WMT_TYPE_STRING Then
                attributes.Genre = ConvertToString(b)
            End If

            ' get the artist
            b = GetAttributeByName(_headerInfo, "Author", _type)
            If _type = WMFSDKWrapper.WMT_ATTR_DATATYPE.WMT_TYPE_STRING Then
                attributes.Authors = ConvertToString(b)
            End If

            ' get the track number
            b = GetAttributeByName(_headerInfo, "WM/Track", _type)
            If _type = WMFSDKWrapper.WMT_ATTR_DATATYPE.WMT_TYPE_DWORD Then
                attributes.Track = Convert.ToInt64(BitConverter.ToUInt32(b, 0))
                ' wmsdk indexes from 0 while explorer, ipod, etc index from 1
                attributes.Track += 1
            End If

            ' get the title
            b = GetAttributeByName(_headerInfo, "Title", _type)
            If _type = WMFSDKWrapper.WMT_ATTR_DATATYPE.WMT_TYPE_STRING Then
                attributes.Title = ConvertToString(b)
            End If

            ' get the year
            b = GetAttributeByName(_headerInfo, "WM/Year", _type)
            If _type = WMFSDKWrapper.WMT_ATTR_DATATYPE.WMT_TYPE_STRING Then
                Try
                    ' A year that is not a whole number makes CInt throw, and the field then stays
                    ' 0.
                    attributes.Year = CInt(ConvertToString(b))
                Catch ex As Exception
                    ' continue
                End Try
            End If

            ' get the composer
            b = GetAttributeByName(_headerInfo, "WM/Composer", _type)
            If _type = WMFSDKWrapper.WMT_ATTR_DATATYPE.WMT_TYPE_STRING Then
                attributes.Composers = ConvertToString(b)
            End If

            ' get the duration
            b = GetAttributeByName(_headerInfo, "Duration", _type)
            If _type = WMFSDKWrapper.WMT_ATTR_DATATYPE.WMT_TYPE_QWORD Then
                ' The value counts 100-nanosecond units, so a 3-minute track reads 1,800,000,000.
                attributes.Duration = Convert.ToDecimal(BitConverter.ToUInt64(b, 0))
            End If

            ' get the TOC from the WM/MCDI attribute
            b = GetAttributeByName(_headerInfo, "WM/MCDI", _type)
            If _type = WMFSDKWrapper.WMT_ATTR_DATATYPE.WMT_TYPE_BINARY Then
                ' Gives hyphen-separated hex pairs, so bytes 01 0A become "01-0A".
                attributes.TOC = BitConverter.ToString(b, 0)
            End If


        Catch ex As Exception
            ' continue
        End Try
        ' Close the file and free the resources 
        ' (metadata editors must be closed before they are released)
        _editor.Close()

        Return attributes


    End Function

    ''' <summary>
    ''' Two calls: the first sizes the buffer, the second fills it. pValueLen is 16-bit, so a value
    ''' is at most 65,535 bytes.
    ''' </summary>
    Private Shared Function GetAttributeByName(ByVal headerInfo As WMFSDKWrapper.IWMHeaderInfo3, ByVal name As String, ByRef pType As WMFSDKWrapper.WMT_ATTR_DATATYPE) As Byte()
        Dim hr As UInteger
        Dim hr_int As Integer
        Dim pValueLen As UInt16

        Try
            ' in the array of attributes, get attribute NAME
            Dim wStreamNum As UInt16 = Convert.ToUInt16(0)

            ' NOTE: This method can be used to seek out any stream number, not just 0
            '       To specify a specific stream number, simply replace the "wStreamNum"
            '       variable with the stream number you wish to find the attribute for


            ' NOTE: if you pass a NULL buffer, the attribute count will be returned in "pValueLen" (if it exists in the file)
            hr = headerInfo.GetAttributeByName(wStreamNum, name, pType, Nothing, pValueLen)
            ' A failing HRESULT has its top bit set, so Convert.ToInt32 throws OverflowException.
            ' The Catch turns that into a one-byte array.
            hr_int = Convert.ToInt32(hr)
            If hr_int = 0 Then
                ' VB array bounds are inclusive, so this holds exactly pValueLen bytes.
                Dim AttributeBuffer(Convert.ToInt32(pValueLen) - 1) As Byte
                hr = headerInfo.GetAttributeByName(wStreamNum, name, pType, AttributeBuffer, pValueLen)
                hr_int = Convert.ToInt32(hr)
                If hr_int = 0 Then
                    Return AttributeBuffer
                End If
            End If
        Catch ex As Exception
            Dim Noread(0) As Byte
            GetAttributeByName = Noread
        End Try

    End Function

    ''' <summary>
    ''' Decodes a UTF-16 attribute value. An empty array gives "", and a one-byte array falls
    ''' through and returns Nothing.
    ''' </summary>
    Private Shared Function ConvertToString(ByVal value() As Byte) As String

        If value.Length = 0 Then
            Return ""
        ElseIf value.Length >= 2 Then
            If CByte(value.GetValue(0)) = &HFF AndAlso CByte(value.GetValue(1)) = &HFE Then
                ' this is utf-16 (Little Endian)
                Return Encoding.Unicode.GetString(value, 2, value.Length - 4)
            ElseIf CByte(value.GetValue(0)) = &HFE AndAlso CByte(value.GetValue(1)) = &HFF Then
                ' this is big endian
                Return Encoding.BigEndianUnicode.GetString(value, 2, value.Length - 4)
            Else
                ' probably utf-16 (Little Endian) without any BOM signature
                Dim _sb As New StringBuilder(value.Length \ 2)
                ' Stopping at Length - 4 skips the final two-byte unit, the terminating null. "AB"
                ' arrives as 6 bytes, and indices 0 and 2 yield "AB".
                For _index As Integer = 0 To (value.Length - 4) Step 2
                    _sb.Append(BitConverter.ToChar(value, _index))
                Next
                Return _sb.ToString()
            End If
        End If
    End Function
End Class
