' Stand-in for WMFSDKWrapper, the interop wrapper of the Windows Media Format SDK (a Windows DLL,
' not to be had here). The members WMFSDKCalls uses; TagLibSharp reads the ASF file.
Imports System.Text

Namespace Global.WMFSDKWrapper

    Public Enum WMT_ATTR_DATATYPE
        WMT_TYPE_DWORD = 0
        WMT_TYPE_STRING = 1
        WMT_TYPE_BINARY = 2
        WMT_TYPE_QWORD = 4
    End Enum

    Public Interface IWMMetadataEditor
        Function Open(ByVal pwszFilename As String) As UInteger
        Function Close() As UInteger
    End Interface

    Public Interface IWMHeaderInfo3
        Function GetAttributeByName(ByRef pwStreamNum As UShort, ByVal pszName As String, ByRef pType As WMT_ATTR_DATATYPE, ByVal pValue As Byte(), ByRef pcbLength As UShort) As UInteger
    End Interface

    Public Class WMFSDKFunctions
        Public Shared Function WMCreateEditor(ByRef ppEditor As IWMMetadataEditor) As UInteger
            ppEditor = New MetadataEditor
            Return 0
        End Function
    End Class

    Friend Class MetadataEditor
        Implements IWMMetadataEditor, IWMHeaderInfo3

        Private Const E_FAIL As UInteger = &H80004005UI
        Private Const ASF_E_NOTFOUND As UInteger = &HC00D07F0UI
        Private m_File As TagLib.Asf.File

        Public Function Open(ByVal pwszFilename As String) As UInteger Implements IWMMetadataEditor.Open
            Try
                m_File = New TagLib.Asf.File(pwszFilename)
                Return 0
            Catch
                Return E_FAIL
            End Try
        End Function

        Public Function Close() As UInteger Implements IWMMetadataEditor.Close
            If m_File IsNot Nothing Then m_File.Dispose()
            m_File = Nothing
            Return 0
        End Function

        ''' <summary>
        ''' With pValue Nothing only the type and length are given; otherwise pValue is filled.
        ''' </summary>
        Public Function GetAttributeByName(ByRef pwStreamNum As UShort, ByVal pszName As String, ByRef pType As WMT_ATTR_DATATYPE, ByVal pValue As Byte(), ByRef pcbLength As UShort) As UInteger Implements IWMHeaderInfo3.GetAttributeByName
            ' pwStreamNum is never read or set, so every stream number gets the same file-wide
            ' attributes, while the Windows Media Format SDK looks the name up for the given
            ' stream, 0 meaning the file.
            Dim type As WMT_ATTR_DATATYPE
            Dim value As Byte() = AttributeValue(pszName, type)
            If value Is Nothing Then Return ASF_E_NOTFOUND
            If pValue IsNot Nothing Then
                ' A buffer that is too short gives E_FAIL here; the SDK's own method reports
                ' ASF_E_BUFFERTOOSMALL.
                If pValue.Length < value.Length Then Return E_FAIL
                Array.Copy(value, pValue, value.Length)
            End If
            pType = type
            pcbLength = CUShort(value.Length)
            Return 0
        End Function

        Private Function AttributeValue(ByVal name As String, ByRef type As WMT_ATTR_DATATYPE) As Byte()
            Dim tag As TagLib.Asf.Tag = CType(m_File.GetTag(TagLib.TagTypes.Asf), TagLib.Asf.Tag)
            Select Case name
                Case "bitrate"
                    type = WMT_ATTR_DATATYPE.WMT_TYPE_DWORD
                    Return BitConverter.GetBytes(CUInt(m_File.Properties.AudioBitrate * 1000))
                Case "Duration"
                    type = WMT_ATTR_DATATYPE.WMT_TYPE_QWORD
                    Return BitConverter.GetBytes(CULng(m_File.Properties.Duration.Ticks))
                Case "Title"
                    Return UnicodeValue(tag.ContentDescriptionObject.Title, type)
                Case "Author"
                    Return UnicodeValue(tag.ContentDescriptionObject.Author, type)
            End Select
            For Each descriptor As TagLib.Asf.ContentDescriptor In tag.GetDescriptors(name)
                Select Case descriptor.Type
                    Case TagLib.Asf.DataType.Unicode
                        Return UnicodeValue(descriptor.ToString(), type)
                    Case TagLib.Asf.DataType.DWord
                        type = WMT_ATTR_DATATYPE.WMT_TYPE_DWORD
                        Return BitConverter.GetBytes(descriptor.ToDWord())
                    Case TagLib.Asf.DataType.QWord
                        type = WMT_ATTR_DATATYPE.WMT_TYPE_QWORD
                        Return BitConverter.GetBytes(descriptor.ToQWord())
                    Case Else
                        type = WMT_ATTR_DATATYPE.WMT_TYPE_BINARY
                        Return descriptor.ToByteVector().Data
                End Select
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' UTF-16LE with the closing NUL; an empty or missing text is no attribute.
        ''' </summary>
        Private Shared Function UnicodeValue(ByVal text As String, ByRef type As WMT_ATTR_DATATYPE) As Byte()
            If String.IsNullOrEmpty(text) Then Return Nothing
            type = WMT_ATTR_DATATYPE.WMT_TYPE_STRING
            Return Encoding.Unicode.GetBytes(text & vbNullChar)
        End Function
    End Class
End Namespace
