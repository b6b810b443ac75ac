' Keeps application settings as named string values under one fixed key in HKEY_CURRENT_USER. A
' load routine returns the stored value, or writes and returns a caller's default when the value
' is missing or empty, and a save routine writes a value. Each has a variant that passes the name
' and data through a character substitution (EncryptNumbers) before touching the registry and
' reverses it (DecryptNumbers) on read, so an entry must be read with the same variant that wrote
' it. The public functions catch every exception and report failure by returning False, with a
' message prefixed by the routine name in their ByRef error argument.
Option Compare Binary
Option Explicit On
Imports Microsoft.Win32

Module modRegistry
    ''' <summary>
    ''' Full key path used by every read and write in this module, so all settings are named values
    ''' directly under this one key; changing it moves where every setting is looked up.
    ''' </summary>
    Private gstrHKEY = "HKEY_CURRENT_USER\SOFTWARE\SELTAVO\SUPPLYLOGIC\"
    ''' <summary>
    ''' Holds the message of the last exception caught while encoding or decoding; those failures
    ''' are not passed back through the public functions' error arguments.
    ''' </summary>
    Private mstrError As String = ""

    '----------------------------------------------------------------------------------------------------'
    ' Function: LoadRegistryValue
    '----------------------------------------------------------------------------------------------------'
    Function LoadRegistryValue(ByRef pstrVN As String,
                               ByRef pstrVD As String,
                               ByRef pstrDD As String,
                               ByRef pstrError As String) As Boolean
        ' Returns True with the stored text in pstrVD. When nothing usable is stored, it first
        ' writes pstrDD under pstrVN and returns that instead; pstrVN and pstrDD are only read. On
        ' any failure, including a failed default write, it returns False, sets pstrError and
        ' leaves pstrVD unchanged.
        Dim pstrEC As String = ""

        Try

            ' Working copies keep the steps below from reassigning the caller's ByRef arguments,
            ' for instance pstrDD when a stored value is found.
            Dim pstrValueName As String = pstrVN
            Dim pstrValueData As String = pstrVD
            Dim pstrDefaultData As String = pstrDD

            ' Registry.GetValue returns Nothing when the key itself does not exist, and the
            ' supplied "" when the key exists but the name does not, so both checks below are
            ' needed to cover a first run.
            pstrValueData = Registry.GetValue(gstrHKEY, pstrValueName, "")

            ' Missing key: writing the default also creates the key, since Registry.SetValue
            ' creates a missing key.
            If pstrValueData Is Nothing Then
                If Not SetRegistryValue(pstrValueName, pstrDefaultData, pstrEC) Then Throw New Exception(pstrEC)
                pstrValueData = pstrDefaultData
            Else
                ' A value stored as an empty string is treated as unset and overwritten with the
                ' default, so "" is kept as a setting only when the default is also empty.
                If pstrValueData = "" Then
                    If Not SetRegistryValue(pstrValueName, pstrDefaultData, pstrEC) Then Throw New Exception(pstrEC)
                    pstrValueData = pstrDefaultData
                Else
                    pstrDefaultData = pstrValueData
                End If
            End If
            ' pstrVD is assigned only on this success path.
            pstrVD = pstrValueData
            Return True

        Catch ex As Exception
            ' A failed default write reaches here already prefixed by SetRegistryValue, so the
            ' message reads "LoadRegistryValue: SetRegistryValue: " followed by the registry
            ' error.
            pstrEC = "LoadRegistryValue: " & ex.Message
            pstrError = pstrEC
            Return False
        End Try

    End Function
#Region "Encrypted Registry"
    ''' <summary>
    ''' Same load-or-default flow as LoadRegistryValue, but the name and default are encoded with
    ''' RegistryEncrypt before the lookup and the write, and the stored data is decoded before
    ''' returning. For example, name "Path" is looked up as "Jzra", and a default of "C:\Data" is
    ''' stored as "3^%4zrz" and returned as "C:\Data".
    ''' </summary>
    Function LoadRegistryValueWithEncryption(ByRef pstrVN As String,
                                             ByRef pstrVD As String,
                                             ByRef pstrDD As String,
                                             ByRef pstrError As String) As Boolean
        Dim pstrEC As String = ""

        Try

            ' Because the name is encoded, the registry lists the entry under the substituted
            ' name, which this function and SetRegistryValueWithEncryption both produce from the
            ' plain name.
            Dim pstrValueName As String = RegistryEncrypt(pstrVN)
            Dim pstrValueData As String = RegistryEncrypt(pstrVD)
            Dim pstrDefaultData As String = RegistryEncrypt(pstrDD)

            pstrValueData = Registry.GetValue(gstrHKEY, pstrValueName, "")

            If pstrValueData Is Nothing Then
                ' pstrValueName and pstrDefaultData are already encoded here, so the plain
                ' SetRegistryValue is used; SetRegistryValueWithEncryption would encode them a
                ' second time.
                If Not SetRegistryValue(pstrValueName, pstrDefaultData, pstrEC) Then Throw New Exception(pstrEC)
                pstrValueData = pstrDefaultData
            Else
                If pstrValueData = "" Then
                    If Not SetRegistryValue(pstrValueName, pstrDefaultData, pstrEC) Then Throw New Exception(pstrEC)
                    pstrValueData = pstrDefaultData
                Else
                    pstrDefaultData = pstrValueData
                End If
            End If
            ' Decoding happens only here, after either branch, because both the stored value and
            ' the default hold encoded text at this point.
            pstrVD = RegistryDecrypt(pstrValueData)

            Return True

        Catch ex As Exception
            pstrEC = "LoadRegistryValue: " & ex.Message
            pstrError = pstrEC
            Return False
        End Try

    End Function
#End Region


    ''' <summary>
    ''' Writes pstrVD as a string value named pstrVN under the module's key, creating the key if
    ''' needed. The arguments are ByRef, but only pstrError is assigned, and only on failure.
    ''' </summary>
    Function SetRegistryValue(ByRef pstrVN As String,
                              ByRef pstrVD As String,
                              ByRef pstrError As String) As Boolean
        Dim pstrEC As String = ""

        Try

            ' A denied or failed write raises an exception here, which the Catch turns into a
            ' False return.
            Registry.SetValue(gstrHKEY, pstrVN, pstrVD)

            Return True

        Catch ex As Exception
            ' The routine name in the message lets callers, such as the load functions, show which
            ' step failed.
            pstrEC = "SetRegistryValue: " & ex.Message
            pstrError = pstrEC
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Encodes both the name and the data before writing, matching the decoding in
    ''' LoadRegistryValueWithEncryption. For example, name "Path" with data "C:\Data" is written as
    ''' value "Jzra" holding "3^%4zrz".
    ''' </summary>
    Function SetRegistryValueWithEncryption(ByRef pstrVN As String,
                                            ByRef pstrVD As String,
                                            ByRef pstrError As String) As Boolean
        Dim pstrEC As String = ""

        Try

            Dim pstrValueName As String = RegistryEncrypt(pstrVN)
            Dim pstrValueData As String = RegistryEncrypt(pstrVD)

            Registry.SetValue(gstrHKEY, pstrValueName, pstrValueData)

            Return True

        Catch ex As Exception
            pstrEC = "SetRegistryValue: " & ex.Message
            pstrError = pstrEC
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Used for every encoding in this module. On an exception it records the message in mstrError
    ''' and hands back the input unchanged, so callers go on with the plain text.
    ''' </summary>
    Private Function RegistryEncrypt(pstrValueName) As String

        Try
            Return EncryptNumbers(pstrValueName)

        Catch ex As Exception
            mstrError = ex.Message
            Return pstrValueName
        End Try

    End Function

    ''' <summary>
    ''' Counterpart of RegistryEncrypt for reading. A decode failure likewise returns the stored
    ''' text as it is and leaves the message in mstrError.
    ''' </summary>
    Private Function RegistryDecrypt(pstrValueName) As String

        Try
            Return DecryptNumbers(pstrValueName)

        Catch ex As Exception
            mstrError = ex.Message
            Return pstrValueName
        End Try

    End Function

    Private Function EncryptNumbers(ByVal pstr As String) As String

        Try
            Dim pstrWork As String = ""
            ' A Nothing input makes ToCharArray throw, and the Catch below then returns the input
            ' as it is.
            Dim pchaArray() As Char = pstr.ToCharArray
            For Each pitmChar As Char In pchaArray
                ' Option Compare Binary makes each Case match by exact character code, so upper-
                ' and lower-case letters take separate branches.
                Select Case pitmChar
                    Case "A"
                        pstrWork &= "1"
                    Case "B"
                        pstrWork &= "2"
                    Case "C"
                        pstrWork &= "3"
                    Case "D"
                        pstrWork &= "4"
                    Case "E"
                        pstrWork &= "5"
                    Case "F"
                        pstrWork &= "6"
                    Case "G"
                        pstrWork &= "7"
                    Case "H"
                        pstrWork &= "8"
                    Case "I"
                        pstrWork &= "9"
                    Case "J"
                        pstrWork &= "A"
                    Case "K"
                        pstrWork &= "S"
                    Case "L"
                        pstrWork &= "D"
                    Case "M"
                        pstrWork &= "F"
                    Case "N"
                        pstrWork &= "G"
                    Case "O"
                        pstrWork &= "H"
                    Case "P"
                        pstrWork &= "J"
                    Case "Q"
                        pstrWork &= "K"
                    Case "R"
                        pstrWork &= "L"
                    Case "S"
                        pstrWork &= "Z"
                    Case "T"
                        pstrWork &= "X"
                    Case "U"
                        pstrWork &= "C"
                    Case "V"
                        pstrWork &= "V"
                    Case "W"
                        pstrWork &= "B"
                    Case "X"
                        pstrWork &= "N"
                    Case "Y"
                        pstrWork &= "M"
                    Case "Z"
                        pstrWork &= "Q"
                    Case "a"
                        pstrWork &= "z"
                    Case "b"
                        pstrWork &= "x"
                    Case "c"
                        pstrWork &= "c"
                    Case "d"
                        pstrWork &= "v"
                    Case "e"
                        pstrWork &= "b"
                    Case "f"
                        pstrWork &= "n"
                    Case "g"
                        pstrWork &= "m"
                    Case "h"
                        pstrWork &= "a"
                    Case "i"
                        pstrWork &= "s"
                    Case "j"
                        pstrWork &= "d"
                    Case "k"
                        pstrWork &= "f"
                    Case "l"
                        pstrWork &= "g"
                    Case "m"
                        pstrWork &= "h"
                    Case "n"
                        pstrWork &= "j"
                    Case "o"
                        pstrWork &= "k"
                    Case "p"
                        pstrWork &= "l"
                    Case "q"
                        pstrWork &= "q"
                    Case "r"
                        pstrWork &= "w"
                    Case "s"
                        pstrWork &= "e"
                    Case "t"
                        pstrWork &= "r"
                    Case "u"
                        pstrWork &= "t"
                    Case "v"
                        pstrWork &= "y"
                    Case "w"
                        pstrWork &= "u"
                    Case "x"
                        pstrWork &= "i"
                    Case "y"
                        pstrWork &= "o"
                    Case "z"
                        pstrWork &= "p"
                    ' Space and full stop get their own codes, so an encoded value never contains
                    ' a space.
                    Case " "
                        pstrWork &= "W"
                    Case "."
                        pstrWork &= "E"
                    Case "1"
                        pstrWork &= "R"
                    Case "2"
                        pstrWork &= "T"
                    Case "3"
                        pstrWork &= "Y"
                    Case "4"
                        pstrWork &= "U"
                    Case "5"
                        pstrWork &= "I"
                    Case "6"
                        pstrWork &= "O"
                    Case "7"
                        pstrWork &= "P"
                    Case "8"
                        pstrWork &= "!"
                    Case "9"
                        pstrWork &= "@"
                    Case "0"
                        pstrWork &= "#"
                    Case "/"
                        pstrWork &= "$"
                    Case "\"
                        pstrWork &= "%"
                    Case ":"
                        pstrWork &= "^"
                    Case "^"
                        pstrWork &= "("
                    Case "!"
                        pstrWork &= ")"
                    Case "*"
                        pstrWork &= "-"
                    Case "-"
                        pstrWork &= "="
                    Case "%"
                        pstrWork &= "+"
                    ' Square brackets append themselves, giving the same result as Case Else.
                    Case "["
                        pstrWork &= pitmChar
                    Case "]"
                        pstrWork &= pitmChar
                    Case "$"
                        pstrWork &= "|"
                    Case "#"
                        pstrWork &= "`"
                    ' Any other character is copied as is, including symbols this table produces
                    ' as output, such as "(" or "=". DecryptNumbers maps those symbols to "^" and
                    ' "-", so a round trip returns the input only when the input avoids them.
                    Case Else
                        pstrWork &= pitmChar
                End Select
            Next
            ' The caller gets a new string; pstr is passed ByVal and is not changed.
            Return pstrWork
        Catch ex As Exception
            mstrError = ex.Message
            Return pstr
        End Try

    End Function

    ''' <summary>
    ''' Inverts the table in EncryptNumbers case by case, so "Sbo" gives back "Key"; characters with
    ''' no Case are copied unchanged, as in encoding.
    ''' </summary>
    Private Function DecryptNumbers(ByVal pstr As String) As String
        Try
            Dim pstrWork As String = ""
            Dim pchaArray() As Char = pstr.ToCharArray
            For Each pitmChar As Char In pchaArray
                ' Each symbol that EncryptNumbers produces, such as "1" from "A" or "W" from a
                ' space, maps back to exactly one source character here, which is what lets
                ' decoded text equal the text that was encoded.
                Select Case pitmChar
                    Case "1"
                        pstrWork &= "A"
                    Case "2"
                        pstrWork &= "B"
                    Case "3"
                        pstrWork &= "C"
                    Case "4"
                        pstrWork &= "D"
                    Case "5"
                        pstrWork &= "E"
                    Case "6"
                        pstrWork &= "F"
                    Case "7"
                        pstrWork &= "G"
                    Case "8"
                        pstrWork &= "H"
                    Case "9"
                        pstrWork &= "I"
                    Case "A"
                        pstrWork &= "J"
                    Case "S"
                        pstrWork &= "K"
                    Case "D"
                        pstrWork &= "L"
                    Case "F"
                        pstrWork &= "M"
                    Case "G"
                        pstrWork &= "N"
                    Case "H"
                        pstrWork &= "O"
                    Case "J"
                        pstrWork &= "P"
                    Case "K"
                        pstrWork &= "Q"
                    Case "L"
                        pstrWork &= "R"
                    Case "Z"
                        pstrWork &= "S"
                    Case "X"
                        pstrWork &= "T"
                    Case "C"
                        pstrWork &= "U"
                    Case "V"
                        pstrWork &= "V"
                    Case "B"
                        pstrWork &= "W"
                    Case "N"
                        pstrWork &= "X"
                    Case "M"
                        pstrWork &= "Y"
                    Case "Q"
                        pstrWork &= "Z"
                    Case "z"
                        pstrWork &= "a"
                    Case "x"
                        pstrWork &= "b"
                    Case "c"
                        pstrWork &= "c"
                    Case "v"
                        pstrWork &= "d"
                    Case "b"
                        pstrWork &= "e"
                    Case "n"
                        pstrWork &= "f"
                    Case "m"
                        pstrWork &= "g"
                    Case "a"
                        pstrWork &= "h"
                    Case "s"
                        pstrWork &= "i"
                    Case "d"
                        pstrWork &= "j"
                    Case "f"
                        pstrWork &= "k"
                    Case "g"
                        pstrWork &= "l"
                    Case "h"
                        pstrWork &= "m"
                    Case "j"
                        pstrWork &= "n"
                    Case "k"
                        pstrWork &= "o"
                    Case "l"
                        pstrWork &= "p"
                    Case "q"
                        pstrWork &= "q"
                    Case "w"
                        pstrWork &= "r"
                    Case "e"
                        pstrWork &= "s"
                    Case "r"
                        pstrWork &= "t"
                    Case "t"
                        pstrWork &= "u"
                    Case "y"
                        pstrWork &= "v"
                    Case "u"
                        pstrWork &= "w"
                    Case "i"
                        pstrWork &= "x"
                    Case "o"
                        pstrWork &= "y"
                    Case "p"
                        pstrWork &= "z"
                    Case "W"
                        pstrWork &= " "
                    Case "E"
                        pstrWork &= "."
                    Case "R"
                        pstrWork &= "1"
                    Case "T"
                        pstrWork &= "2"
                    Case "Y"
                        pstrWork &= "3"
                    Case "U"
                        pstrWork &= "4"
                    Case "I"
                        pstrWork &= "5"
                    Case "O"
                        pstrWork &= "6"
                    Case "P"
                        pstrWork &= "7"
                    Case "!"
                        pstrWork &= "8"
                    Case "@"
                        pstrWork &= "9"
                    Case "#"
                        pstrWork &= "0"
                    Case "$"
                        pstrWork &= "/"
                    Case "%"
                        pstrWork &= "\"
                    Case "^"
                        pstrWork &= ":"
                    ' These branches reverse the punctuation mapping: "(" goes back to "^", and
                    ' "=" goes back to "-".
                    Case "("
                        pstrWork &= "^"
                    Case ")"
                        pstrWork &= "!"
                    Case "-"
                        pstrWork &= "*"
                    Case "="
                        pstrWork &= "-"
                    Case "+"
                        pstrWork &= "%"
                    Case "|"
                        pstrWork &= "$"
                    Case "`"
                        pstrWork &= "#"
                    ' Unlisted characters, including "[" and "]", pass through unchanged,
                    ' mirroring the Else branch of EncryptNumbers.
                    Case Else
                        pstrWork &= pitmChar
                End Select
            Next
            Return pstrWork
        Catch ex As Exception
            ' As in EncryptNumbers, an exception yields the input text unchanged and keeps the
            ' message in mstrError.
            mstrError = ex.Message
            Return pstr
        End Try

    End Function
End Module
