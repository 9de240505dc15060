''' <summary>
''' Holds a file's folder, base name and extension separately and rebuilds the full path from them
''' on demand.
''' </summary>
Public Class oFile
    Private m_FileName As String
    Public Property FileName() As String
        Get
            Return m_FileName
        End Get
        Set(ByVal Value As String)
            m_FileName = Value
        End Set
    End Property
    Private m_Path As String
    Public Property Path() As String
        Get
            Return m_Path
        End Get
        Set(ByVal Value As String)
            m_Path = Value
        End Set
    End Property
    Private m_Exten As String
    Public Property Exten() As String
        Get
            Return m_Exten
        End Get
        Set(ByVal Value As String)
            m_Exten = Value
        End Set
    End Property
    Public ReadOnly Property FullFileName() As String
        Get
            Return m_Path & "\" & m_FileName & "." & m_Exten
        End Get
    End Property
    Public Sub New()

    End Sub
    ''' <summary>
    ''' The extension is taken after the last dot and the folder before the last backslash; for
    ''' example, C:\dir\a.b.txt gives extension txt, name a.b and path C:\dir. With no backslash the
    ''' path stays as the whole input, and with no dot the extension is the whole name.
    ''' </summary>
    Public Sub New(ByVal thisFullFileName As String)
        Dim thisNameExten As String, thisArr() As String
        thisArr = Split(thisFullFileName, "\")
        thisNameExten = thisArr(thisArr.Length - 1)
        thisArr = Split(thisNameExten, ".")
        m_Exten = thisArr(thisArr.Length - 1)
        m_FileName = Replace(thisNameExten, "." & m_Exten, "")
        m_Path = Replace(thisFullFileName, "\" & thisNameExten, "")
    End Sub
End Class
