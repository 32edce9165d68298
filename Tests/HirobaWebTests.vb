Imports System.IO
Imports Jalnorex.Pap05.Framework.UI
Imports Jalnorex.Pap05.Framework.UI.Tnes.WebService.Attestation

' Hiroba FTP transfer through HirobaWebFtpClient (Interop.BFupProLib must be the stubs/BFupPro build) and the
' Tnes attestation proxy; the tests start the FTP host and the attestation stand-in.
Public Class HirobaWebTests

    ''' <summary>
    ''' Folder the FTP host serves; uploads are checked by reading files straight from it.
    ''' </summary>
    Private Const FtpRoot As String = "/tmp/pap05-ftproot"

    Shared Sub New()
        ' Scripts are resolved from two folders above the output folder.
        Dim root = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", ".."))
        For Each script In {"stubs/BFupPro/ftp-start.sh 2121 user pass " & FtpRoot, "stubs/Attestation/start.sh 18080"}
            Using p = Process.Start(New ProcessStartInfo("bash", Path.Combine(root, script)) With {.UseShellExecute = False})
                p.WaitForExit()
            End Using
        Next
    End Sub

    Private Shared Function NewClient(password As String) As HirobaWebFtpClient
        ' Host and port go in one field; only the FTP password differs between tests.
        Dim user As New HirobaWebDataClass.UserClass With {.ipAddress = "127.0.0.1:2121", .userId_FTP = "user", .password_FTP = password}
        user.systemIniInfo.protocol = "ftp://"
        Return New HirobaWebFtpClient(user)
    End Function

    <Fact>
    Public Sub UploadThenDownloadBackRaisesProgressAndCompletion()
        Dim dir = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))).FullName
        Dim name = "up" & Guid.NewGuid().ToString("N") & ".bin"
        ' An upper bound of 200000 gives 200001 bytes, filled from fixed seed 5, so every run
        ' uploads the same content.
        Dim data(200000) As Byte
        Call New Random(5).NextBytes(data)
        File.WriteAllBytes(Path.Combine(dir, name), data)

        Dim client = NewClient("pass")
        Dim progress As New List(Of Long), completed = 0
        AddHandler client.OnFtpProgressEventHandler, Sub(s, e) progress.Add(e.Progress)
        AddHandler client.OnFtpCompleteEventHandler, Sub(s, e) completed += 1
        ' 226 is the FTP reply for a completed transfer; the upload must also fire completion once
        ' and end its progress at 100.
        Assert.Equal(226L, client.Upload(Path.Combine(dir, name)))
        Assert.Equal(data, File.ReadAllBytes(Path.Combine(FtpRoot, name)))
        Assert.Equal(1, completed)
        Assert.Equal(100L, progress.Last())

        Dim back = Directory.CreateDirectory(Path.Combine(dir, "back")).FullName
        ' Progress is cleared but the completion count is not, so the download brings it to 2.
        progress.Clear()
        Assert.Equal(226L, client.DownLoad(back, name))
        Assert.Equal(data, File.ReadAllBytes(Path.Combine(back, name)))
        Assert.Equal(2, completed)
        Assert.Equal(100L, progress.Last())
    End Sub

    <Fact>
    Public Sub UploadWithWrongPasswordGivesServerError()
        Dim file = Path.GetTempFileName()
        ' A refused login makes Upload return -5 instead of throwing.
        Assert.Equal(-5L, NewClient("wrong").Upload(file))
    End Sub

    <Fact>
    Public Sub AttestationKeyIsIssuedCheckedAndRefusedForWrongPassword()
        ' Late-bound: the proxy's base type lives in System.Web.Services, which this project does not reference.
        Dim proxy As Object = Activator.CreateInstance(GetType(attestation))
        proxy.Url = "http://127.0.0.1:18080/webservice/login/attestation.asmx"
        ' A correct login returns a key and no error code; that key then checks as "true" and an
        ' unknown key as "false".
        Dim account = proxy.getAttestationKey("member01", "pass01")
        Assert.Null(account.ErrorCode)
        Assert.Equal("true", proxy.checkAttestationKey(account.AttestationKey))
        Assert.Equal("false", proxy.checkAttestationKey("nokey"))
        ' A wrong password gives an error code and no key.
        Dim refused = proxy.getAttestationKey("member01", "wrong")
        Assert.Equal("E001", refused.ErrorCode)
        Assert.Null(refused.AttestationKey)
    End Sub

End Class
