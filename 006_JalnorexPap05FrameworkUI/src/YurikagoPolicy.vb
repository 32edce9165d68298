' Accepts a server certificate only when the reported problem code is zero, so the connection is
' refused whenever certificate validation found any problem.
Option Strict Off
Option Explicit On

Imports System
Imports System.Net
Imports System.Security.Cryptography.X509Certificates

Public Class YurikagoPolicy

    Implements ICertificatePolicy

    Public Sub New()
    End Sub

    Public Function CheckValidationResult(ByVal srvPoint As ServicePoint, ByVal cert As X509Certificate, ByVal request As WebRequest, ByVal certificateProblem As Integer) As Boolean Implements ICertificatePolicy.CheckValidationResult
        Return certificateProblem = 0
    End Function

End Class
