' Saves a user name and password for the current Windows user by joining them with a timestamp and
' the machine name, encrypting the bytes with DPAPI under the current-user scope, and writing them
' to one file in isolated storage scoped by user, domain and assembly. RetrieveCredentials
' reverses that path: it reads the whole file, decrypts it with the same entropy and scope, and
' splits the text on the bullet separator. ClearUserCredential deletes the file. All three share
' the file name and entropy fields, so a store has to happen before a retrieve, or the open
' throws.
Imports System.IO
Imports System.IO.IsolatedStorage
Imports System.IO.IsolatedStorage.IsolatedStorageFile
Imports System.Security.Cryptography

Public Class CredentialManager

    ''' <summary>
    ''' Name of the single isolated-storage file; each store overwrites it and clearing deletes it.
    ''' </summary>
    Private Shared mFilePath As String = "CalmeTiaCloud_"

    ''' <summary>
    ''' Passed as the entropy to both Protect and Unprotect, which must match or decryption fails.
    ''' </summary>
    Private Shared mAdditionalEntropy As Byte() = {0, 0, 0, 0, 0}

    ''' <summary>
    ''' Fields are joined in the order user, password, timestamp, machine name; a user name or
    ''' password containing the bullet character shifts the later fields when split.
    ''' </summary>
    Friend Shared Sub StoreCredentials(ByVal user As String, ByVal password As String)
        Dim encData As Byte()

        'machine name used just in case some machine decides to use this saved info... essentially useless, if someone has the file and program
        encData = ProtectedData.Protect(System.Text.Encoding.UTF8.GetBytes(user & "•" & password & "•" & DateTime.Now & "•" & Environment.MachineName),
                                        mAdditionalEntropy, DataProtectionScope.CurrentUser)

        WritePassToFile(encData)
    End Sub

    Private Shared Sub WritePassToFile(ByVal credentialData As Byte())

        ' Same scope flags as the read and delete paths, so all three resolve to the same store.
        Using userStoreFile = GetStore(IsolatedStorageScope.User Or IsolatedStorageScope.Domain Or _
                                     IsolatedStorageScope.Assembly, Nothing, Nothing)
            ' FileMode.Create truncates any earlier file, so only the latest credentials remain.
            Using userStream = New IsolatedStorageFileStream(mFilePath, FileMode.Create, FileAccess.Write, userStoreFile)
                Dim writer = New StreamWriter(userStream)

                ' The encrypted bytes go straight to the base stream; the StreamWriter itself
                ' never writes text.
                Dim str = writer.BaseStream

                str.Write(credentialData, 0, credentialData.Length)
                str.Close()
                userStream.Close()
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Data from StoreCredentials gives four parts, e.g. "bob•pw•&lt;time&gt;•PC1" becomes {"bob",
    ''' "pw", "&lt;time&gt;", "PC1"}. Throws if the file is missing or this user cannot decrypt it.
    ''' </summary>
    Public Shared Function RetrieveCredentials() As String()
        Dim bData As Byte() = ProtectedData.Unprotect(ReadCredentialFromFile, mAdditionalEntropy,
                                                      DataProtectionScope.CurrentUser)
        Dim sData As String = System.Text.Encoding.UTF8.GetString(bData, 0, bData.Length)

        Return sData.Split("•"c)
    End Function

    Private Shared Function ReadCredentialFromFile() As Byte()

        Using userStoreFile = GetStore(IsolatedStorageScope.User Or IsolatedStorageScope.Domain Or _
                                     IsolatedStorageScope.Assembly, Nothing, Nothing)
            Using userStream = New IsolatedStorageFileStream(mFilePath, FileMode.Open, FileAccess.Read, userStoreFile)
                Dim userReader = New StreamReader(userStream)

                Dim str = userReader.BaseStream

                ' Sizes the return array to the whole file: a 120-byte file gives upper bound 119,
                ' which is 120 elements.
                ReDim ReadCredentialFromFile(CInt(str.Length - 1))
                str.Read(ReadCredentialFromFile, 0, ReadCredentialFromFile.Length)

                str.Close()
                userStream.Close()
            End Using
        End Using
    End Function

    ''' <summary>
    ''' A missing file or any other failure is swallowed, so this can be called whether or not
    ''' credentials were stored.
    ''' </summary>
    Public Shared Sub ClearUserCredential()
        Try
            Using iso As IsolatedStorageFile = GetStore(IsolatedStorageScope.User Or IsolatedStorageScope.Domain Or _
                                                      IsolatedStorageScope.Assembly, Nothing, Nothing)
                iso.DeleteFile(mFilePath)
            End Using
        Catch ex As Exception

        End Try
    End Sub
End Class
