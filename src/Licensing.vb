''' <summary>
''' Creates, stores and checks license keys kept in a License.txt file beside the executable.
''' GenerateKey packs the descriptive properties into semicolon-separated name=value pairs, encrypts
''' them with CEncryptionAES and wraps the result in &lt;key&gt; tags inside a readable message.
''' ReadLicense reverses that path: it loads the file, extracts the tagged text with FindString,
''' decrypts it and splits it into CMLSKeys entries. GetValue, ClientEdition and ClientRegName see
''' only what the last ReadLicense or WriteLicense call stored, so one of those must run first;
''' until then lookups return empty strings and the edition reads as DEMO.
''' </summary>
Public Class CMLSKeys
    ''' <summary>
    ''' One decoded name=value pair; both parts keep their text exactly as split, without trimming.
    ''' </summary>
    Public _key As String = ""
    Public _value As String = ""
End Class

Public Class CMLSLicense
    Private m_ApplicationName As String = ""
    Private m_RegType As String = ""
    Private m_UserName As String = ""
    Private m_Org As String = ""
    Private m_Version As String = ""
    Private m_Edition As String = ""
    Private m_Key As String = ""
    Private m_License As String = ""
    Private m_LastError As String = ""
    Private m_LicenseFile As String = ""
    Private m_LicenseText As String = ""
    ''' <summary>
    ''' Pairs from the last successful decode, in key order. ReadLicense clears this list on every
    ''' call.
    ''' </summary>
    Private m_keys As New List(Of CMLSKeys)

    Public Sub New()
        Dim sAppPath As String = ""
        sAppPath = System.Windows.Forms.Application.ExecutablePath
        ' The license path is set only here, from the executable's folder, so reading and writing
        ' use the same file.
        m_LicenseFile = System.IO.Path.GetDirectoryName(sAppPath) + "\" + "License.txt"
    End Sub

#Region "Key Generation"

    Public Property ApplicationName() As String
        Get
            Return m_ApplicationName
        End Get
        Set(ByVal value As String)
            m_ApplicationName = value
        End Set
    End Property
    Public Property RegType() As String
        Get
            Return m_RegType
        End Get
        Set(ByVal value As String)
            m_RegType = value
        End Set
    End Property
    Public Property UserName() As String
        Get
            Return m_UserName
        End Get
        Set(ByVal value As String)
            m_UserName = value
        End Set
    End Property
    Public Property Org() As String
        Get
            Return m_Org
        End Get
        Set(ByVal value As String)
            m_Org = value
        End Set
    End Property
    Public Property Version() As String
        Get
            Return m_Version
        End Get
        Set(ByVal value As String)
            m_Version = value
        End Set
    End Property
    Public Property Edition() As String
        Get
            Return m_Edition
        End Get
        Set(ByVal value As String)
            m_Edition = value
        End Set
    End Property

    Public Sub GenerateKey()
        Dim AES As CEncryptionAES
        Dim sKey As String = ""

        ' The field names written here are the ones looked up later. A value containing a
        ' semicolon splits into separate items when read back, and a value containing an equals
        ' sign is dropped.
        sKey += String.Format("Application={0};", Me.ApplicationName)
        sKey += String.Format("Username={0};", Me.UserName)
        sKey += String.Format("Organization={0};", Me.Org)
        sKey += String.Format("Version={0};", Me.Version)
        sKey += String.Format("Edition={0};", Me.Edition)
        sKey += String.Format("Date={0};", Now().ToString("dd-MMM-yyyy"))

        AES = New CEncryptionAES
        ' m_Key holds only the encrypted pair list; the message below embeds it between the same
        ' <key> tags that ReadLicense searches for.
        m_Key = AES.Encrypt(sKey)

        sKey = ""
        sKey += String.Format("License Key{0}", vbCrLf)
        sKey += String.Format("=================================================={0}", vbCrLf)
        sKey += String.Format("{0} - {1}{2}", Me.ApplicationName, Me.Edition, vbCrLf)
        sKey += String.Format("{0}", vbCrLf)
        sKey += String.Format("User: {0}{1}", Me.UserName, vbCrLf)
        sKey += String.Format("Organization: {0}{1}", Me.Org, vbCrLf)
        sKey += String.Format("<key>{0}</key>{1}{2}", m_Key, vbCrLf, vbCrLf)
        ' Spaces are removed from the application name to form the file name, so a name of A B
        ' gives AB_install.exe.
        sKey += String.Format("Download URL: ftp://ftp.vendor.example/installs/{0}_install.exe{1}{2}", Me.ApplicationName.Replace(" ", ""), vbCrLf, vbCrLf)
        sKey += String.Format("=================================================={0}{1}", vbCrLf, vbCrLf)
        sKey += String.Format("Please cut the license key from this E-mail and paste it into the {0} software. To do this you will need to use the ""About"" menu item in the software.{1}", _
                              Me.ApplicationName, vbCrLf)

        m_License = sKey
    End Sub

    Public ReadOnly Property License() As String
        Get
            Return m_License
        End Get
    End Property

    Public ReadOnly Property LicenseText() As String
        Get
            Return m_LicenseText
        End Get
    End Property
#End Region

#Region "License Validation"

    Public Sub ReadLicense()
        Dim bOk As Boolean = True
        Dim AES As CEncryptionAES
        Dim sEncryptedKey As String
        Dim sKey As String
        Dim nStartFrom As Integer

        ' Clearing first means any early return below leaves no pairs, so GetValue yields empty
        ' strings and ClientEdition reports DEMO.
        m_keys.Clear()

        ' Make sure there is a file
        If System.IO.File.Exists(m_LicenseFile) = False Then
            m_LastError = "The License file does not exist"
            Return
        End If

        ' Open the file and get the encrypted data
        Try
            Dim sr As System.IO.StreamReader = New System.IO.StreamReader(m_LicenseFile)
            m_LicenseText = sr.ReadToEnd()
            sr.Close()
            sr.Dispose()
        Catch ex As Exception
            m_LastError = ex.Message
            bOk = False
        End Try

        If bOk = False Then Return
        If m_LicenseText.Length <= 0 Then Return

        ' Find the key
        nStartFrom = 0
        ' Only the first tagged section is used; the updated nStartFrom is not needed here.
        sEncryptedKey = FindString(m_LicenseText, "<key>", "</key>", nStartFrom)
        If sEncryptedKey.Length <= 0 Then Return

        ' Decrypt the key
        sKey = ""
        AES = New CEncryptionAES
        ' A decryption failure is caught and treated like an empty key, which leaves the list
        ' empty.
        Try
            sKey = AES.Decrypt(sEncryptedKey)
        Catch ex As Exception
            sKey = ""
            m_LastError = "Could not decrypt the key"
        End Try

        If sKey.Length <= 0 Then Return

        ' Loop through the keys and put them in the list
        Dim sParts As String()
        Dim sItem As String
        Dim sKeyValue As String()
        Dim oKey As CMLSKeys

        ' A trailing semicolon leaves an empty final item, which splits into one part and is
        ' skipped by the check below.
        sParts = sKey.Split(New Char() {";"c})

        For Each sItem In sParts
            sKeyValue = sItem.Split(New Char() {"="c})
            ' Items with no equals sign or with more than one are dropped; for example,
            ' Username=a=b splits into three parts and is ignored.
            If sKeyValue.Length = 2 Then
                oKey = New CMLSKeys
                oKey._key = sKeyValue(0)
                oKey._value = sKeyValue(1)
                m_keys.Add(oKey)
            End If
        Next

    End Sub

    ''' <summary>
    ''' The lookup ignores case and returns the value of the first matching pair, or an empty string
    ''' when there is none, so callers test the length rather than Nothing.
    ''' </summary>
    Public Function GetValue(ByVal sKey As String) As String
        Dim sResult As String = ""

        For Each oKey As CMLSKeys In m_keys
            If oKey._key.ToUpper = sKey.ToUpper() Then
                sResult = oKey._value
                Exit For
            End If
        Next

        Return sResult
    End Function

#End Region

#Region "Client Values"

    Public ReadOnly Property ClientRegName() As String
        Get
            Dim sEdition As String = Me.ClientEdition()

            If sEdition = "DEMO" Then Return "Unregistered"

            Dim sName As String = Me.GetValue("Username")
            Dim sOrg As String = Me.GetValue("Organization")

            ' With Username A and Organization B the result is A - B; with no organization only
            ' the name is returned, which may itself be empty.
            If (sOrg.Length > 0) Then
                sName = sName + " - " + sOrg
            End If

            Return sName
        End Get
    End Property

    ''' <summary>
    ''' Reads the Edition pair and downgrades it to DEMO when the Application pair differs from the
    ''' executable's name or, for other editions, when the program's major version exceeds the key's
    ''' Version.
    ''' </summary>
    Public ReadOnly Property ClientEdition() As String
        Get
            Dim sEditionFromKey As String
            Dim sEdition As String = Me.GetValue("Edition")

            If sEdition.Length <= 0 Then
                m_LastError = "Could not find the license edition"
                Return "DEMO"
            End If


            sEditionFromKey = Me.GetValue("Application").ToUpper()
            ' Both sides are upper-cased, so the name comparison ignores case.
            If (sEditionFromKey <> System.IO.Path.GetFileNameWithoutExtension(System.Windows.Forms.Application.ExecutablePath).ToUpper()) Then
                m_LastError = "This license is for a different application"
                Return "DEMO"
            End If

            If (sEdition <> "DEMO") Then
                Dim nAppVersion As Integer = 100
                Dim sAppVersion As String = System.Windows.Forms.Application.ProductVersion
                Dim nPos As Integer = sAppVersion.IndexOf(".")
                If (nPos > 0) Then
                    sAppVersion = sAppVersion.Substring(0, nPos)
                    If (IsNumeric(sAppVersion)) Then
                        nAppVersion = CInt(sAppVersion)
                    End If
                End If

                sEditionFromKey = Me.GetValue("Version")
                ' A missing or non-numeric Version leaves 0, so any positive major version makes
                ' the edition DEMO.
                Dim nKeyVersion As Integer = 0
                If (sEditionFromKey.Length > 0) Then
                    If (IsNumeric(sEditionFromKey)) Then
                        nKeyVersion = CInt(sEditionFromKey)
                    End If
                End If

                ' For example, application major 2 with key Version 1 gives 2 > 1 and DEMO, while
                ' key Version 2 or higher keeps the stored edition.
                If (nAppVersion > nKeyVersion) Then
                    sEdition = "DEMO"
                End If
            End If

            Return sEdition
        End Get
    End Property

    ''' <summary>
    ''' Returns the trimmed text between the first sStart at or after nStartFrom and the next sEnd
    ''' after it, or an empty string when either marker is missing. On success, nStartFrom is moved
    ''' forward beyond the end marker's starting index.
    ''' </summary>
    Public Function FindString(ByVal sData As String, _
                           ByVal sStart As String, _
                           ByVal sEnd As String, _
                           ByRef nStartFrom As Integer) As String
        Dim sResult As String = ""
        Dim nDataLen As Integer
        Dim nPosStart As Integer
        Dim nPosEnd As Integer
        Dim sFound As String = ""

        nPosStart = sData.IndexOf(sStart, nStartFrom)
        ' A start marker found at the final character is treated as not found.
        If (nPosStart >= 0 AndAlso nPosStart < Len(sData) - 1) Then
            nDataLen = Len(sData)
            nPosEnd = sData.IndexOf(sEnd, nPosStart + Len(sStart) + 1)
            If (nPosStart >= 0 And nPosEnd > nPosStart) Then
                ' For example, with data x<key>ab</key>, the start is 1 and the end is 8, so the
                ' text taken starts at 6 with length 2, giving ab.
                sFound = sData.Substring(nPosStart + Len(sStart), nPosEnd - nPosStart - Len(sStart))
                nStartFrom = nPosEnd + Len(nPosEnd)
            End If
            sResult = Trim(sFound)
        End If

        Return sResult
    End Function

    ''' <summary>
    ''' Overwrites the license file with the given text and reloads it only if the write succeeds,
    ''' so lookups reflect the new key at once. When writing fails, it returns False and stores the
    ''' exception message in m_LastError.
    ''' </summary>
    Public Function WriteLicense(ByVal sText As String) As Boolean
        Dim bOk As Boolean = True
        m_LastError = ""

        ' Open the file and write the license text
        Try
            Dim sr As System.IO.StreamWriter = New System.IO.StreamWriter(m_LicenseFile)
            sr.Write(sText)
            sr.Flush()
            sr.Close()
            sr.Dispose()
        Catch ex As Exception
            m_LastError = ex.Message
            bOk = False
        End Try

        If bOk = True Then
            ReadLicense()
        End If

        Return bOk
    End Function

#End Region

End Class
