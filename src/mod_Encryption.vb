Imports System.Text
Imports System.Security.Cryptography

Module mod_Encryption

    Public Function SetupAESProvisioning() As String
        '' Returns a cryptic string that is used to lock data in the registry
        Dim returnstring As String = ""

        returnstring = GetSetting("AESProvisioning", "LocalUser", "Current", AESGen(128))
        SaveSetting("AESProvisioning", "LocalUser", "Current", returnstring)
        Return DeSpike(returnstring)
    End Function

    Public Function AESGen(ByVal Length As Integer) As String
        '' Generates a password with no ASCII characters OUTSIDE 48-57,65-90,97-122
        Dim returnstring As String = Nothing
        Dim rndNum As New RNGCryptoServiceProvider
        Dim rndBytes(3) As Byte

        For i As Integer = 0 To Length
            Dim value As Integer = 0

            Do
                rndNum.GetBytes(rndBytes)
                value = CInt(BitConverter.ToUInt32(rndBytes, 0) Mod 92UI) + 30
            Loop Until value >= 48 And value <= 57 Or value >= 65 And value <= 90 Or value >= 97 And value <= 122

            returnstring = returnstring + Microsoft.VisualBasic.Chr(value)
        Next i

        Return Spike(returnstring)
    End Function

    Public Function Spike(ByVal s As String) As String
        Const cHi As Integer = Asc("Z")
        Const cLo As Integer = Asc("!")
        Dim k As Integer
        Dim r As String = s
        For k = 3 To Len(r) Step 12
            Mid$(r, k, 1) = Chr(Int((cHi - cLo + 1) * Rnd) + cLo)
        Next
        Return r
    End Function

    Public Function DeSpike(ByVal s As String) As String
        Dim k As Integer
        Dim j As Integer = s.Length
        Dim r As String = s

        For k = 3 To Len(r) Step 12
            Mid$(r, k, 1) = Mid$("0owjyIIcxKCFG0gDhpx6Tr", j, 1)
            j -= 1
        Next
        Return r
    End Function

    Public Function Encrypt(ByVal text As String, ByVal password As String) As String
        ' Before encrypting data, we need to setup a cryptographic
        ' provider's instance and give it a key derived from our password.
        Dim rijndael As New RijndaelManaged
        Dim provider As New MD5CryptoServiceProvider()
        Dim rndKey(31) As Byte
        Dim tmpKey() As Byte = provider.ComputeHash(ASCIIEncoding.ASCII.GetBytes(password))
        Array.Copy(tmpKey, 0, rndKey, 0, 16)
        Array.Copy(tmpKey, 0, rndKey, 15, 16)
        rijndael.Key = rndKey
        rijndael.Mode = CipherMode.ECB
        ' Create encryptor and perform encryption.
        Dim encryptor As ICryptoTransform = rijndael.CreateEncryptor()
        Dim plainText() As Byte = ASCIIEncoding.ASCII.GetBytes(text)
        Return Convert.ToBase64String(encryptor.TransformFinalBlock(plainText, 0, plainText.Length))
    End Function

    Public Function Decrypt(ByVal text As String, ByVal password As String) As String
        ' To re-initialize the cryptographic provider, we also need
        ' the password.
        Dim rijndael As New RijndaelManaged
        Dim provider As New MD5CryptoServiceProvider()
        Dim rndKey(31) As Byte
        Dim tmpKey() As Byte = provider.ComputeHash(ASCIIEncoding.ASCII.GetBytes(password))
        Array.Copy(tmpKey, 0, rndKey, 0, 16)
        Array.Copy(tmpKey, 0, rndKey, 15, 16)
        rijndael.Key = rndKey
        rijndael.Mode = CipherMode.ECB
        ' Create decryptor and decrypt the Base64 encoded text.
        Dim decryptor As ICryptoTransform = rijndael.CreateDecryptor()
        Dim encryptedText() As Byte = Convert.FromBase64String(text)
        Return ASCIIEncoding.ASCII.GetString(decryptor.TransformFinalBlock(encryptedText, 0, encryptedText.Length))
    End Function

    Public Sub StoreUserLicense(ByVal strEmail As String, ByVal strLicenseKey As String)
        Dim strEncryption As String
        Dim strSecret As String

        ' Remove spaces
        strEmail = Trim(strEmail)
        strLicenseKey = Trim(strLicenseKey)

        ' Check if we want to remove the license key
        If strEmail = "" Or strLicenseKey = "" Then
            ' Get rid of the empty values
            strEmail = ""
            strLicenseKey = ""

            ' If there is a registered key
            If GetUserEmail() <> "" Then
                ' Ask confirmation
                If MsgBox("Hiermee maakt u de registratie van gebruiker " & GetUserEmail() & " ongedaan." & vbCrLf & vbCrLf & "Wilt u doorgaan?", vbYesNo + vbDefaultButton2, "Licentiesleutel verwijderen") = vbNo Then
                    ' If the user cancelled
                    Exit Sub
                End If
            End If
        Else
            ' If there is a registered key
            If GetUserEmail() <> "" Then
                ' Ask confirmation
                If MsgBox("Hiermee vervangt u de registratie van gebruiker " & GetUserEmail() & "." & vbCrLf & vbCrLf & "Wilt u doorgaan?", vbYesNo + vbDefaultButton2, "Licentiesleutel verwijderen") = vbNo Then
                    ' If the user cancelled
                    Exit Sub
                End If
            End If
        End If

        ' Get the ultimate secret password
        strSecret = SetupAESProvisioning()

        ' Encrypt the cake
        strEncryption = Encrypt(strEmail & vbNewLine & strLicenseKey, strSecret)

        ' Save it
        SaveSetting("AESProvisioning", "LocalUser", "Account", strEncryption)

    End Sub

    Public Function GetUserLicense() As String
        Dim strSecret As String, strEncryption As String, strPlain As String
        Dim strResult As String

        ' Get the ultimate secret password
        strSecret = SetupAESProvisioning()

        ' Get the encryption
        strEncryption = GetSetting("AESProvisioning", "LocalUser", "Account")

        ' If there is nothing stored
        If strEncryption = "" Then
            strResult = ""
        Else
            ' Decrypt it
            strPlain = Decrypt(strEncryption, strSecret)

            ' Get rid of the email (DO NOT ASSIGN THIS TO A VARIABLE:  This should not be visible after Decrypt)
            LeftDeli(strPlain, vbNewLine)

            ' Get the license
            strResult = LeftDeli(strPlain, vbNewLine)
        End If

        ' Return result
        Return strResult
    End Function

    Public Function GetUserEmail() As String
        Dim strSecret As String, strEncryption As String, strPlain As String
        Dim strResult As String

        ' Get the ultimate secret password
        strSecret = SetupAESProvisioning()

        ' Get the encryption
        strEncryption = GetSetting("AESProvisioning", "LocalUser", "Account")

        ' If there is nothing stored
        If strEncryption = "" Then
            strResult = ""
        Else
            ' Decrypt it
            strPlain = Decrypt(strEncryption, strSecret)

            ' Get the email 
            strResult = LeftDeli(strPlain, vbNewLine)

            ' We don't want the rest of the code (DO NOT ASSIGN THIS TO A VARIABLE:  This should not be visible after Decrypt)
            LeftDeli(strPlain, vbNewLine)
        End If

        ' Return result
        Return strResult
    End Function

    Public Function GetUserPassword() As String
        Dim strSecret As String, strEncryption As String, strPlain As String
        Dim strResult As String

        ' Get the ultimate secret password
        strSecret = SetupAESProvisioning()

        ' Get the encryption
        strEncryption = GetSetting("AESProvisioning", "LocalUser", "Login")

        ' If there is nothing stored
        If strEncryption = "" Then
            strResult = ""
        Else
            ' Decrypt it
            strPlain = Decrypt(strEncryption, strSecret)

            ' Get the password
            strResult = LeftDeli(strPlain, vbNewLine)

            ' We don't want the rest of the code (DO NOT ASSIGN THIS TO A VARIABLE:  This should not be visible after Decrypt)
            LeftDeli(strPlain, vbNewLine)
        End If

        ' Return result
        Return strResult
    End Function

    Public Sub SetUserPassword(ByVal strPassword As String)
        Dim strSecret As String, strEncryption As String

        ' Get the ultimate secret password
        strSecret = SetupAESProvisioning()

        ' Encrypt the cake
        strEncryption = Encrypt(strPassword, strSecret)

        ' Save it
        SaveSetting("AESProvisioning", "LocalUser", "Login", strEncryption)

    End Sub


End Module
