''' <summary>
''' Holds the tag values read from one Windows Media audio file as plain get/set properties, with no
''' checks or conversions. GetAttributes in WMFSDKCalls creates one and fills each attribute the
''' file holds with the expected data type. It returns the object even when the file cannot be
''' opened, so any property not found keeps its default of Nothing or 0.
''' </summary>
Public Class WMAFileInfo
    Private m_Bitrate As Long
    Private m_AlbumTitle As String
    Private m_Authors As String
    Private m_Genre As String
    ''' <summary>
    ''' Holds one more than the stored WM/Track value, because GetAttributes adds 1, so a stored 0
    ''' reads as track 1.
    ''' </summary>
    Private m_Track As Integer
    Private m_Title As String
    ''' <summary>
    ''' Filled with the WM/MCDI bytes as BitConverter hex text with pairs joined by dashes, so bytes
    ''' 1 and 171 give "01-AB".
    ''' </summary>
    Private m_TOC As String
    Private m_Composers As String
    ''' <summary>
    ''' Holds the raw 64-bit Duration attribute converted to Decimal; no unit scaling is applied
    ''' here.
    ''' </summary>
    Private m_Duration As Decimal
    ''' <summary>
    ''' Stays 0 when the WM/Year text is not a number, because the failed conversion is swallowed.
    ''' </summary>
    Private m_Year As Integer

    Property Authors() As String
        Get
            Return m_Authors
        End Get
        Set(ByVal value As String)
            m_Authors = value
        End Set
    End Property

    Property Genre() As String
        Get
            Return m_Genre
        End Get
        Set(ByVal value As String)
            m_Genre = value
        End Set
    End Property

    Property Track() As Integer
        Get
            Return m_Track
        End Get
        Set(ByVal Value As Integer)
            m_Track = Value
        End Set
    End Property

    Property Title() As String
        Get
            Return m_Title
        End Get
        Set(ByVal Value As String)
            m_Title = Value
        End Set
    End Property

    Property TOC() As String
        Get
            Return m_TOC
        End Get
        Set(ByVal Value As String)
            m_TOC = Value
        End Set
    End Property

    Property Composers() As String
        Get
            Return m_Composers
        End Get
        Set(ByVal Value As String)
            m_Composers = Value
        End Set
    End Property

    Property Duration() As Decimal
        Get
            Return m_Duration
        End Get
        Set(ByVal Value As Decimal)
            m_Duration = Value
        End Set
    End Property

    Property Year() As Integer
        Get
            Return m_Year
        End Get
        Set(ByVal Value As Integer)
            m_Year = Value
        End Set
    End Property

    Property Bitrate() As Long
        Get
            Return m_Bitrate
        End Get
        Set(ByVal Value As Long)
            m_Bitrate = Value
        End Set
    End Property

    Property AlbumTitle() As String
        Get
            Return m_AlbumTitle
        End Get
        Set(ByVal Value As String)
            m_AlbumTitle = Value
        End Set
    End Property

End Class
