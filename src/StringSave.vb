Imports System.IO
Imports System.Security.Cryptography

''' <summary>
''' The text stream that every data class reads and writes. With a writer, each Write and WriteLine
''' goes through to it; with Nothing, the text is collected in Text. Reading starts at the
''' beginning of Text and goes on line by line; resetcounter starts again.
''' </summary>
Public Class StringSave
    Private m_Text As String
    Private m_Pos As Integer
    Private ReadOnly m_Writer As TextWriter

    Public Sub New(ByVal text As String, ByVal writer As TextWriter)
        m_Text = text
        m_Writer = writer
        m_Pos = 0
    End Sub

    Public ReadOnly Property Text As String
        Get
            Text = m_Text
        End Get
    End Property

    Public Sub resetcounter()
        m_Pos = 0
    End Sub

    ''' <summary>
    ''' The next line without its line break (LF or CR LF); "" past the end.
    ''' </summary>
    Public Function readline() As String
        If m_Pos >= m_Text.Length Then Return ""
        Dim e As Integer = m_Text.IndexOf(vbLf, m_Pos)
        If e < 0 Then e = m_Text.Length
        Dim zeile As String = m_Text.Substring(m_Pos, e - m_Pos)
        m_Pos = e + 1
        If zeile.EndsWith(vbCr) Then zeile = zeile.Substring(0, zeile.Length - 1)
        Return zeile
    End Function

    ''' <summary>
    ''' Reads up to count characters into buffer from index on, line breaks included.
    ''' </summary>
    Public Function read(ByVal buffer() As Char, ByVal index As Integer, ByVal count As Integer) As Integer
        count = Math.Max(0, Math.Min(count, m_Text.Length - m_Pos))
        m_Text.CopyTo(m_Pos, buffer, index, count)
        m_Pos += count
        Return count
    End Function

    Public Sub Write(ByVal value As Object)
        If m_Writer Is Nothing Then
            m_Text &= CStr(value)
        Else
            m_Writer.Write(CStr(value))
        End If
    End Sub

    Public Sub WriteLine(ByVal value As Object)
        Write(CStr(value) & vbCrLf)
    End Sub

    ''' <summary>
    ''' The data file's encryption. Each printable ASCII character is mirrored within that range
    ''' around a key value drawn from name and code; applied twice with the same name and code it
    ''' gives the text back. Line breaks and other characters stay, so the result is plain text.
    ''' </summary>
    Public Sub cryptstring(ByVal name As String, ByVal code As String)
        Dim aus As New System.Text.StringBuilder(m_Text.Length)
        Dim schluessel() As Byte = {}
        Using sha As SHA256 = SHA256.Create()
            Dim saat() As Byte = System.Text.Encoding.UTF8.GetBytes(name & vbNullChar & code)
            Dim block As Integer = 0
            For i = 0 To m_Text.Length - 1
                If i Mod 32 = 0 Then
                    schluessel = sha.ComputeHash(saat.Concat(BitConverter.GetBytes(block)).ToArray())
                    block += 1
                End If
                Dim c As Integer = AscW(m_Text(i))
                If c >= 32 And c <= 126 Then
                    c = 32 + ((schluessel(i Mod 32) - (c - 32) + 95 * 3) Mod 95)
                End If
                aus.Append(ChrW(c))
            Next
        End Using
        m_Text = aus.ToString()
        m_Pos = 0
    End Sub
End Class
