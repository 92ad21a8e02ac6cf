Imports System.IO
Imports System.Xml.Serialization

''' <summary>
''' The user's settings kept in OfficePwIni.Xml.
''' </summary>
Public Class XmlIniFileData
    ' The inverse of the 互換性 menu item's check state (see FM_Main.compatibilityChk_Click).
    Public compatibilityChk As Boolean
End Class

''' <summary>
''' Writes and reads XmlIniFileData as XML.
''' </summary>
Public Class XmlIniFile
    Public Shared Sub Save(ByVal fileName As String, ByVal data As XmlIniFileData)
        Directory.CreateDirectory(Path.GetDirectoryName(fileName))
        Using sw As New StreamWriter(fileName, False, New System.Text.UTF8Encoding(False))
            Dim xs As New XmlSerializer(GetType(XmlIniFileData))
            xs.Serialize(sw, data)
        End Using
    End Sub

    ''' <summary>
    ''' The saved settings, or the defaults when nothing has been saved yet.
    ''' </summary>
    Public Shared Function Load(ByVal fileName As String) As XmlIniFileData
        If Not File.Exists(fileName) Then
            Return New XmlIniFileData()
        End If
        Using sr As New StreamReader(fileName, New System.Text.UTF8Encoding(False))
            Dim xs As New XmlSerializer(GetType(XmlIniFileData))
            Return CType(xs.Deserialize(sr), XmlIniFileData)
        End Using
    End Function
End Class
