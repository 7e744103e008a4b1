Imports System.Collections.ObjectModel
Imports System.IdentityModel.Tokens
Imports System.Security.Claims
Imports System.Security.Cryptography
Imports System.Security.Cryptography.X509Certificates
Imports System.Text
Imports System.Web.Script.Serialization

' PSyncLicense's JSON Web Token API (JwtSecurityToken, JwtSecurityTokenHandler and
' TokenValidationParameters with IssuerSigningToken), which no served package version has: the
' RS256 compact form over the framework's X509 signing credentials and security tokens.

''' <summary>
''' A token is header.payload.signature, each part base64url. A token built from parts is signed
''' at once with the credentials' certificate; one read from text is not checked here.
''' </summary>
Friend Class JwtSecurityToken
    Inherits SecurityToken

    Private ReadOnly mdPayload As Dictionary(Of String, Object)
    Private ReadOnly msHeader As String
    Private ReadOnly msRawData As String

    Public Sub New(issuer As String, audience As String, claims As IEnumerable(Of Claim), notBefore As Date, expires As Date, signingCredentials As SigningCredentials)
        mdPayload = New Dictionary(Of String, Object)
        For Each oClaim In claims
            mdPayload(oClaim.Type) = oClaim.Value
        Next
        mdPayload("nbf") = ToUnixTime(notBefore)
        mdPayload("exp") = ToUnixTime(expires)
        mdPayload("iss") = issuer
        mdPayload("aud") = audience

        Dim sSigned = Encode("{""alg"":""RS256"",""typ"":""JWT""}") & "." & Encode(New JavaScriptSerializer().Serialize(mdPayload))
        Dim oRSA = DirectCast(signingCredentials, X509SigningCredentials).Certificate.GetRSAPrivateKey()
        msRawData = sSigned & "." & Base64UrlEncode(oRSA.SignData(Encoding.ASCII.GetBytes(sSigned), HashAlgorithmName.SHA256, RSASignaturePadding.Pkcs1))
    End Sub

    Public Sub New(jwtEncodedString As String)
        Dim asParts = jwtEncodedString.Split("."c)
        If asParts.Length <> 3 Then
            Throw New ArgumentException("A JWT has three parts.", NameOf(jwtEncodedString))
        End If
        msHeader = Encoding.UTF8.GetString(Base64UrlDecode(asParts(0)))
        mdPayload = New JavaScriptSerializer().Deserialize(Of Dictionary(Of String, Object))(Encoding.UTF8.GetString(Base64UrlDecode(asParts(1))))
        msRawData = jwtEncodedString
    End Sub

    Public ReadOnly Property RawData As String
        Get
            Return msRawData
        End Get
    End Property

    Public ReadOnly Property Algorithm As String
        Get
            Return CStr(New JavaScriptSerializer().Deserialize(Of Dictionary(Of String, Object))(msHeader)("alg"))
        End Get
    End Property

    Public ReadOnly Property Claims As IEnumerable(Of Claim)
        Get
            Dim oClaims As New List(Of Claim)
            For Each oEntry In mdPayload
                If TypeOf oEntry.Value Is ArrayList Then
                    For Each oValue In DirectCast(oEntry.Value, ArrayList)
                        oClaims.Add(New Claim(oEntry.Key, CStr(oValue)))
                    Next
                Else
                    oClaims.Add(New Claim(oEntry.Key, CStr(oEntry.Value)))
                End If
            Next
            Return oClaims
        End Get
    End Property

    Public Function HasPayloadValue(key As String) As Boolean
        Return mdPayload.ContainsKey(key)
    End Function

    Public ReadOnly Property Issuer As String
        Get
            Return If(mdPayload.ContainsKey("iss"), CStr(mdPayload("iss")), Nothing)
        End Get
    End Property

    Public ReadOnly Property Audiences As IEnumerable(Of String)
        Get
            Return Claims.Where(Function(c) c.Type = "aud").Select(Function(c) c.Value)
        End Get
    End Property

    Public Overrides ReadOnly Property Id As String
        Get
            Return Nothing
        End Get
    End Property

    Public Overrides ReadOnly Property SecurityKeys As ReadOnlyCollection(Of SecurityKey)
        Get
            Return New ReadOnlyCollection(Of SecurityKey)(New List(Of SecurityKey))
        End Get
    End Property

    ''' <summary>
    ''' In UTC; DateTime.MinValue when the payload has no nbf.
    ''' </summary>
    Public Overrides ReadOnly Property ValidFrom As Date
        Get
            Return FromUnixTime("nbf")
        End Get
    End Property

    ''' <summary>
    ''' In UTC; DateTime.MinValue when the payload has no exp.
    ''' </summary>
    Public Overrides ReadOnly Property ValidTo As Date
        Get
            Return FromUnixTime("exp")
        End Get
    End Property

    Private Function FromUnixTime(key As String) As Date
        If Not mdPayload.ContainsKey(key) Then
            Return Date.MinValue
        End If
        Return New Date(1970, 1, 1, 0, 0, 0, DateTimeKind.Utc).AddSeconds(Convert.ToDouble(mdPayload(key)))
    End Function

    Private Shared Function ToUnixTime(value As Date) As Long
        Return CLng(Math.Floor((value.ToUniversalTime() - New Date(1970, 1, 1, 0, 0, 0, DateTimeKind.Utc)).TotalSeconds))
    End Function

    Private Shared Function Encode(text As String) As String
        Return Base64UrlEncode(Encoding.UTF8.GetBytes(text))
    End Function

    Friend Shared Function Base64UrlEncode(data As Byte()) As String
        Return Convert.ToBase64String(data).TrimEnd("="c).Replace("+"c, "-"c).Replace("/"c, "_"c)
    End Function

    Friend Shared Function Base64UrlDecode(text As String) As Byte()
        Dim s = text.Replace("-"c, "+"c).Replace("_"c, "/"c)
        Return Convert.FromBase64String(s.PadRight(s.Length + (4 - s.Length Mod 4) Mod 4, "="c))
    End Function
End Class

''' <summary>
''' What ValidateToken checks. IssuerSigningToken is the X509 token whose certificate's public
''' key must verify the signature.
''' </summary>
Friend Class TokenValidationParameters
    Public Property RequireExpirationTime As Boolean
    Public Property RequireSignedTokens As Boolean
    Public Property ValidAudience As String
    Public Property ValidateAudience As Boolean
    Public Property ValidIssuer As String
    Public Property ValidateIssuer As Boolean
    Public Property ValidateLifetime As Boolean
    Public Property IssuerSigningToken As SecurityToken
End Class

Friend Class JwtSecurityTokenHandler

    Private Shared ReadOnly ClockSkew As TimeSpan = TimeSpan.FromMinutes(5)

    Public Function WriteToken(token As JwtSecurityToken) As String
        Return token.RawData
    End Function

    ''' <summary>
    ''' Throws SecurityTokenValidationException on a bad signature, issuer, audience or lifetime;
    ''' lifetimes allow five minutes of clock skew.
    ''' </summary>
    Public Function ValidateToken(securityToken As String, validationParameters As TokenValidationParameters, ByRef validatedToken As SecurityToken) As ClaimsPrincipal
        Dim oJwt As New JwtSecurityToken(securityToken)
        Dim asParts = securityToken.Split("."c)

        If asParts(2).Length = 0 Then
            If validationParameters.RequireSignedTokens Then
                Throw New SecurityTokenValidationException("The token is not signed.")
            End If
        Else
            Dim oCert = DirectCast(validationParameters.IssuerSigningToken, X509SecurityToken).Certificate
            Dim bVerified = oJwt.Algorithm = "RS256" AndAlso oCert.GetRSAPublicKey().VerifyData(Encoding.ASCII.GetBytes(asParts(0) & "." & asParts(1)), JwtSecurityToken.Base64UrlDecode(asParts(2)), HashAlgorithmName.SHA256, RSASignaturePadding.Pkcs1)
            If Not bVerified Then
                Throw New SecurityTokenValidationException("The signature does not verify.")
            End If
        End If

        If validationParameters.RequireExpirationTime AndAlso Not oJwt.HasPayloadValue("exp") Then
            Throw New SecurityTokenValidationException("The token has no expiration time.")
        End If

        If validationParameters.ValidateLifetime Then
            Dim dNow = Date.UtcNow
            If oJwt.HasPayloadValue("nbf") AndAlso oJwt.ValidFrom > dNow.Add(ClockSkew) Then
                Throw New SecurityTokenValidationException("The token is not valid yet.")
            End If
            If oJwt.HasPayloadValue("exp") AndAlso oJwt.ValidTo < dNow.Subtract(ClockSkew) Then
                Throw New SecurityTokenValidationException("The token has expired.")
            End If
        End If

        If validationParameters.ValidateIssuer AndAlso oJwt.Issuer <> validationParameters.ValidIssuer Then
            Throw New SecurityTokenValidationException("The issuer is not valid.")
        End If

        If validationParameters.ValidateAudience AndAlso Not oJwt.Audiences.Contains(validationParameters.ValidAudience) Then
            Throw New SecurityTokenValidationException("The audience is not valid.")
        End If

        validatedToken = oJwt
        Return New ClaimsPrincipal(New ClaimsIdentity(oJwt.Claims, "Federation"))
    End Function
End Class
