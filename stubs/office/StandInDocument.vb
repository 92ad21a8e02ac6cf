''' <summary>
''' Stand-in for a document opened in Word, Excel or PowerPoint, which cannot be had here. Saved
''' with a Password, the file is kept encrypted under it (AES, the key derived from the password),
''' and opening it then needs that password; a file saved without one is written as it was read.
''' </summary>
Public Class StandInDocument
    Private Shared ReadOnly Magic As Byte() = Text.Encoding.ASCII.GetBytes("PASSWORD-STAND-IN")
    Private ReadOnly fileName As String
    Private ReadOnly content As Byte()

    ''' <summary>The password that Save encrypts the file under; "" for none.</summary>
    Public Property Password As String = ""

    ''' <summary>Reads the file; one that is encrypted needs its password, or COMException.</summary>
    Friend Sub New(fileName As String, password As String)
        Me.fileName = fileName
        Dim data = File.ReadAllBytes(fileName)
        If Not data.Take(Magic.Length).SequenceEqual(Magic) Then
            content = data
            Return
        End If
        Try
            Dim plain = Transform(data.Skip(Magic.Length + 16).ToArray(), password, data.Skip(Magic.Length).Take(16).ToArray(), False)
            If plain.Take(Magic.Length).SequenceEqual(Magic) Then
                content = plain.Skip(Magic.Length).ToArray()
                Me.Password = password
                Return
            End If
        Catch ex As CryptographicException
        End Try
        Throw New COMException("The password is incorrect.")
    End Sub

    Public Sub Save()
        If Password = "" Then
            File.WriteAllBytes(fileName, content)
            Return
        End If
        Dim salt(15) As Byte
        Using random = RandomNumberGenerator.Create()
            random.GetBytes(salt)
        End Using
        File.WriteAllBytes(fileName, Magic.Concat(salt).Concat(Transform(Magic.Concat(content).ToArray(), Password, salt, True)).ToArray())
    End Sub

    Public Sub Close()
    End Sub

    Private Shared Function Transform(data As Byte(), password As String, salt As Byte(), encrypt As Boolean) As Byte()
        Using key As New Rfc2898DeriveBytes(password, salt, 10000), algorithm = Aes.Create()
            algorithm.Key = key.GetBytes(32)
            algorithm.IV = key.GetBytes(16)
            Using cipher = If(encrypt, algorithm.CreateEncryptor(), algorithm.CreateDecryptor())
                Return cipher.TransformFinalBlock(data, 0, data.Length)
            End Using
        End Using
    End Function
End Class
