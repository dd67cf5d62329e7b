' Stand-in for the parts of Microsoft.VisualBasic.Compatibility.VB6 (the VB6 compatibility library,
' not to be had here) that this program uses: folder, drive and file lists, fixed-length strings.
Namespace Global.Microsoft.VisualBasic.Compatibility.VB6

    ''' <summary>
    ''' Lists the folders from the root down to Path, then Path's subfolders. Subfolder paths are
    ''' joined to Path with "\" as on Windows.
    ''' </summary>
    Public Class DirListBox
        Inherits System.Windows.Forms.ListBox

        Public Event Change As EventHandler

        Private m_Path As String
        Private m_Paths As New List(Of String)
        Private m_Subfolders As New List(Of String)

        Public Sub New()
            MyBase.New()
            Path = CurDir()
        End Sub

        Public Property Path() As String
            Get
                Return m_Path
            End Get
            Set(ByVal value As String)
                value = value.TrimEnd("\"c, "/"c)
                If value = "" Then value = "/"
                Dim changed As Boolean = (value <> m_Path)
                m_Path = value
                Refresh()
                If changed Then RaiseEvent Change(Me, EventArgs.Empty)
            End Set
        End Property

        Public ReadOnly Property DirListCount() As Integer
            Get
                Return m_Subfolders.Count
            End Get
        End Property

        ''' <summary>
        ''' A negative index throws ArgumentOutOfRangeException here, whereas the VB6 DirListBox
        ''' gives the current folder for -1 and its parent folders for lower values.
        ''' </summary>
        Public ReadOnly Property DirList(ByVal index As Integer) As String
            Get
                Return m_Subfolders(index)
            End Get
        End Property

        Public Overrides Sub Refresh()
            Dim prefix As String = m_Path
            If Not prefix.EndsWith("/") Then prefix = prefix & "\"
            m_Subfolders.Clear()
            For Each folder As String In IO.Directory.GetDirectories(m_Path)
                m_Subfolders.Add(prefix & IO.Path.GetFileName(folder))
            Next
            m_Subfolders.Sort(StringComparer.Ordinal)

            m_Paths.Clear()
            Items.Clear()
            Dim depth As Integer = 0
            For i As Integer = 0 To m_Path.Length - 1
                If i = 0 OrElse m_Path(i) = "/"c OrElse m_Path(i) = "\"c Then
                    m_Paths.Add(If(i = 0, "/", m_Path.Substring(0, i)))
                End If
            Next
            If m_Path <> "/" Then m_Paths.Add(m_Path)
            For Each folder As String In m_Paths
                Items.Add(New String(" "c, 2 * depth) & If(depth = 0, folder, IO.Path.GetFileName(folder.Replace("\", "/"))))
                depth += 1
            Next
            SelectedIndex = depth - 1
            For Each folder As String In m_Subfolders
                Items.Add(New String(" "c, 2 * depth) & IO.Path.GetFileName(folder.Replace("\", "/")))
                m_Paths.Add(folder)
            Next
            MyBase.Refresh()
        End Sub

        Protected Overrides Sub OnDoubleClick(ByVal e As EventArgs)
            MyBase.OnDoubleClick(e)
            If SelectedIndex >= 0 Then Path = m_Paths(SelectedIndex)
        End Sub
    End Class

    ''' <summary>
    ''' The machine's drives; here the root "/".
    ''' </summary>
    Public Class DriveListBox
        Inherits System.Windows.Forms.ComboBox

        Public Sub New()
            MyBase.New()
            DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
            Items.Add("/")
            SelectedIndex = 0
        End Sub

        Public ReadOnly Property Drive() As String
            Get
                Return CStr(SelectedItem)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' The names of the files in Path that match Pattern.
    ''' </summary>
    Public Class FileListBox
        Inherits System.Windows.Forms.ListBox

        Private m_Path As String = CurDir()
        Private m_Pattern As String = "*.*"

        Public Property Path() As String
            Get
                Return m_Path
            End Get
            Set(ByVal value As String)
                m_Path = value
                Refresh()
            End Set
        End Property

        Public Property Pattern() As String
            Get
                Return m_Pattern
            End Get
            Set(ByVal value As String)
                m_Pattern = value
                Refresh()
            End Set
        End Property

        Public Overrides Sub Refresh()
            Dim names As New List(Of String)
            ' The whole pattern goes to Directory.GetFiles as one pattern, so "*.mp3;*.wma" is not
            ' split into two patterns as the VB6 FileListBox does.
            For Each file As String In IO.Directory.GetFiles(m_Path, m_Pattern)
                names.Add(IO.Path.GetFileName(file))
            Next
            names.Sort(StringComparer.Ordinal)
            Items.Clear()
            Items.AddRange(names.ToArray())
            MyBase.Refresh()
        End Sub
    End Class

    ''' <summary>
    ''' Value always has the given length: shorter text is padded with spaces, longer text cut.
    ''' </summary>
    Public Class FixedLengthString
        Private m_Length As Integer
        Private m_Value As String

        Public Sub New(ByVal length As Integer)
            m_Length = length
            m_Value = New String(" "c, length)
        End Sub

        Public Property Value() As String
            Get
                Return m_Value
            End Get
            Set(ByVal value As String)
                m_Value = Left(value & New String(" "c, m_Length), m_Length)
            End Set
        End Property
    End Class

    Public Module Support
        Public Function GetItemString(ByVal list As System.Windows.Forms.ListBox, ByVal index As Integer) As String
            Return list.GetItemText(list.Items(index))
        End Function
    End Module
End Namespace
