' Issues and checks machine-bound licenses as signed JWTs. GenerateLicense builds claims for the
' machine name and warning days, then signs them with a certificate. ValidateLicense checks the
' signature, issuer, audience and lifetime against a certificate, then requires the machineName
' claim to equal the given machine. Both methods dispose the certificate they are given, so
' callers cannot reuse it afterwards. Stored licenses are read through the injected data-access
' object.
Imports System.Security.Claims
Imports System.Security.Cryptography.X509Certificates
Imports System.IdentityModel.Tokens

Public Class PSyncLicense

    Private _dataAccess As IPSyncDataAccess

    ''' <summary>
    ''' Without an argument, licenses are read from the database.
    ''' </summary>
    Public Sub New()
        _dataAccess = New PSyncDataAccess()
    End Sub

    Public Sub New(dataAccess As IPSyncDataAccess)
        _dataAccess = dataAccess
    End Sub

    Public Function GenerateLicense(cert As X509Certificate2, issued As Date, expiration As Date, machineName As String, Optional displayLicenseWarning As Integer = 0) As String
        Dim claims = GetClaims(machineName, displayLicenseWarning)

        Dim creds As SigningCredentials = New X509SigningCredentials(cert)

        ' The same fixed value serves as issuer and audience; ValidateLicense expects exactly this
        ' value for both.
        Dim jwt As New JwtSecurityToken("NGALicensing", "NGALicensing", claims, issued, expiration, creds)

        If Not cert Is Nothing Then
            cert.Dispose()
        End If

        Dim handler = New JwtSecurityTokenHandler()

        Return handler.WriteToken(jwt)
    End Function

    Private Function GetClaims(machineName As String, displayLicenseWarning As Integer) As IEnumerable(Of Claim)
        Dim claims As List(Of Claim) = New List(Of Claim)

        claims.Add(New Claim("machineName", machineName))
        ' The value is stored as text, so 30 becomes the claim value "30".
        claims.Add(New Claim("displayWarningWithinXDays", displayLicenseWarning.ToString()))

        Return claims
    End Function

    Public Function GetClaimValue(token As String, key As String) As String
        ' Decodes the token without checking its signature; yields Nothing when no claim has this
        ' type.
        Dim claim As Claim = New JwtSecurityToken(token).Claims.FirstOrDefault(Function(x) x.Type = key)

        Return claim?.Value
    End Function

    Public Function GetValidToDateFromToken(token As String) As DateTime
        ' Reads the expiry without validating the token.
        Return New JwtSecurityToken(token).ValidTo
    End Function

    Public Function ValidateLicense(license As String, machineName As String, cert As X509Certificate2) As Boolean
        ' Missing input counts as invalid rather than throwing.
        If (String.IsNullOrEmpty(license)) OrElse (String.IsNullOrEmpty(machineName)) OrElse cert Is Nothing Then
            Return False
        End If

        Dim tokenValidationParameters As New TokenValidationParameters()

        With tokenValidationParameters
            .RequireExpirationTime = True
            .RequireSignedTokens = True
            .ValidAudience = "NGALicensing"
            .ValidateAudience = True
            .ValidIssuer = "NGALicensing"
            .ValidateIssuer = True
            .ValidateLifetime = True
            .IssuerSigningToken = New X509SecurityToken(cert)
        End With

        Try
            Dim validToken As SecurityToken
            ' Any failed check, such as a bad signature or expiry, throws and is caught below as
            ' False.
            Dim principal As ClaimsPrincipal = New JwtSecurityTokenHandler().ValidateToken(license, tokenValidationParameters, validToken)

            ' HasClaim matches both the claim type and its exact value.
            If principal.HasClaim("machineName", machineName) Then
                Return True
            End If

            Return False
        Catch ex As Exception
            Return False
        Finally
            If Not cert Is Nothing Then
                cert.Dispose()
            End If
        End Try
    End Function

    Public Function GetLicense(machineName As String) As String
        Return _dataAccess.GetLicense(machineName)
    End Function
End Class
