' Stores and reads application settings under HKEY_CURRENT_USER, and builds on that to save and
' restore form positions and sizes, install folders and proxy settings. Most paths start from
' baseKeyPath, which the constructor and the CompanyFolder property set to "Software\" plus a
' company name plus "\Reg\"; the Root, install and companyFolder variants build their own paths
' instead. Every write funnels into the three-argument WriteRegistryValue, which creates keys as
' needed, and every read funnels into the three-argument ReadRegistryValue, which falls back to
' the caller's default when a key or value is missing. The multi-part overloads only trim the
' pieces and join them with backslashes before handing on.
Option Explicit On

Imports Microsoft.Win32

Public Class RegistrySettings
    Dim encodedText1 As String = "Ql94wTp16HaFnGQYZAA7WOMWM6IXLau+lliaVlj6t2BcuYk+UXBIT1lMPahsB85GeR/USiwWEK4aCcD4a="
    Dim encodedText2 As String = "5IaRdtLR5Z6BL55/4G3ddnrjn1VT24xqFEzLz/F7VexIIh3XNAV6hNhDTJnAZQSTOHV+s+E0A55BW2F+91p4OoYGxqxjjRD0wmkyT65oH8k+HJYpMlVHHHcdBdojDggJ5lu"
    Dim encodedText3 As String = "v2qXFHig+XdZoFVkcVjDKWbOZNzXi9mlrqh6DVqm7f/YCIzcR0UAodzNqj1E6CvAA/k33b9WpEfxS2lavgZh8LU9Y="

    Private Const SoftwareKey As String = "Software\"

    Dim defaultCompany As String = "Drarozo"
    ''' <summary>
    ''' Starts and ends with a backslash, so a path built as "Software\" &amp; name &amp; regFolder
    ''' ends in "\" and key names can be appended without a separator.
    ''' </summary>
    Dim regFolder As String = "\Reg\"
    ''' <summary>
    ''' baseKeyPath always ends in "\", so callers append key names to it directly. With the default
    ''' this gives "Software\Drarozo\Reg\".
    ''' </summary>
    Dim baseKeyPath As String = ("Software\" & defaultCompany & regFolder)

    ''' <summary>
    ''' Shared helper instance used for suffix trimming, combo box transfer, comma joining and
    ''' splitting, and the date and integer conversions below.
    ''' </summary>
    Private utilities As AppUtilities = New AppUtilities

    ''' <summary>
    ''' Install information lives in its own root under Software, outside baseKeyPath, so changing
    ''' CompanyFolder does not move it.
    ''' </summary>
    Private Const InstallKeyRoot As String = "Software\MiroZa\"
    Private Const InstallFolderName As String = "InstallFolder"
    Private Const DataFolderName As String = "DataFolder"
    Private Const InstallDateName As String = "RegInstallDate"

    Public Sub New(companyName As String, Optional reserved As String = "")

        ' A blank or whitespace-only name falls back to defaultCompany; otherwise the trimmed name
        ' replaces the field-initialiser value of baseKeyPath.
        If companyName.Trim = "" Then
            companyName = defaultCompany
        End If

        baseKeyPath = ("Software\" & companyName.Trim & regFolder)
    End Sub

    ' ==========================================================
    ' 함 수 명 : CompanyFolder
    ' 설     명 : 기준 경로에서 회사 폴더 이름을 구하거나 설정한다.
    ' 출     력 : "Software\" 와 "\Reg\" 를 제외한 이름
    ' ==========================================================
    Public Property CompanyFolder() As String
        Get
            ' Reverses the construction in the setter: strip "Software\" and the trailing
            ' regFolder so only the company part is left.
            Dim folder As String
            folder = baseKeyPath
            ' Replace removes every "Software\" in the path, not only the leading one. For
            ' example, "Software\Drarozo\Reg\" becomes "Drarozo\Reg\" and then "Drarozo".
            folder = folder.Replace("Software\", "")

            'SubTree 부분 제외
            folder = utilities.TrimSuffix(folder, regFolder)

            Return folder
        End Get
        Set(ByVal value As String)

            ' Blank values are ignored, so the current baseKeyPath stays in place rather than
            ' becoming "Software\\Reg\".
            If value.Trim = "" Then
                Exit Property
            End If

            baseKeyPath = ("Software\" & value.Trim & regFolder)

        End Set
    End Property


    ''' <summary>
    ''' Joins the three trimmed names into one relative key, so ("App","Form","Item") writes to
    ''' baseKeyPath &amp; "App\Form\Item".
    ''' </summary>
    Public Function WriteSetting( _
        keyName As String, _
        subKeyName As String, _
        itemName As String, _
        valueName As String, _
        value As Object _
    ) As Integer

        Return WriteSetting( _
                    keyName.Trim & "\" & subKeyName.Trim & "\" & itemName.Trim, _
                    valueName, value _
                    )
    End Function

    ''' <summary>
    ''' Same as the five-argument form with one fewer level; the form-position methods use this with
    ''' the app name and form name.
    ''' </summary>
    Public Function WriteSetting( _
        keyName As String, _
        subKeyName As String, _
        valueName As String, _
        value As Object _
    ) As Integer


        Return WriteSetting( _
                    keyName.Trim & "\" & subKeyName.Trim, valueName, value _
                    )
    End Function

    ''' <summary>
    ''' All WriteSetting overloads end here; returns 1 on success or -1 after an error message, as
    ''' reported by WriteRegistryValue.
    ''' </summary>
    Public Function WriteSetting( _
        keyName As String, _
        valueName As String, _
        value As Object _
    ) As Integer

        Dim keyPath As String

        ' No separator is added because baseKeyPath already ends in "\"; a leading backslash in
        ' keyName would produce a doubled one.
        keyPath = baseKeyPath & keyName.Trim

        Return WriteRegistryValue(keyPath, valueName, value)


    End Function

    ''' <summary>
    ''' Bypasses the company folder and "\Reg\": the value goes straight under
    ''' HKCU\Software\keyName. keyName is not trimmed here, unlike WriteSetting.
    ''' </summary>
    Public Function WriteRootValue( _
        keyName As String, _
        valueName As String, _
        value As Object _
    ) As Integer

        Dim keyPath As String

        ' keyName may itself contain backslashes, for example "Vendor\App", to reach deeper keys.
        keyPath = "Software\" & keyName

        Return WriteRegistryValue(keyPath, valueName, value)


    End Function


    ''' <summary>
    ''' With no companyFolder this matches the five-argument WriteSetting; with one, the path
    ''' becomes "Software\" &amp; companyFolder &amp; "\" and the "\Reg\" level is not inserted, so
    ''' companyFolder "Other" gives "Software\Other\App\Form\Item".
    ''' </summary>
    Public Function WriteRegistryValue( _
        keyName As String, _
        subKeyName As String, _
        itemName As String, _
        valueName As String, _
        value As Object, _
        Optional companyFolder As String = "" _
    ) As Integer

        Dim keyPath As String = ""
        If companyFolder.Trim = "" Then
            keyPath = baseKeyPath
        Else
            ' Guarantees exactly one separator between the company part and keyName, whether or
            ' not the caller ended the folder name with "\".
            companyFolder = utilities.EnsureSuffix(companyFolder.Trim, "\")
            keyPath = "Software\" & companyFolder
        End If

        keyPath = keyPath & keyName.Trim & "\" & subKeyName.Trim & "\" & itemName.Trim


        Return WriteRegistryValue(keyPath, valueName, value)

    End Function

    ''' <summary>
    ''' Every write in the class reaches the registry here. CreateSubKey opens the key or creates
    ''' all missing levels of keyPath, so callers never need to create parents first.
    ''' </summary>
    Public Function WriteRegistryValue( _
        keyPath As String, _
        valueName As String, _
        value As Object _
    ) As Integer


        Try


            Dim key As RegistryKey
            ' The path is relative to HKEY_CURRENT_USER, so settings are per user and need no
            ' administrator rights.
            key = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(keyPath, RegistryKeyPermissionCheck.ReadWriteSubTree)

            ' SetValue picks the registry type from the object's runtime type; the callers in this
            ' class pass strings, which are stored as REG_SZ.
            key.SetValue(valueName, value)
            key.Close()

            Return 1

        Catch ex As Exception
            ' Failures are reported to the user and turned into -1 so callers such as
            ' RegisterInstall and WriteProxySettings can stop at the first failed write.
            MsgBox("RegistrySet Error " & ex.Message)
            Return -1
        End Try


    End Function


    ''' <summary>
    ''' Folds keyName and subKeyName into one key and shifts itemName into the subKeyName slot of
    ''' the five-argument overload.
    ''' </summary>
    Public Function WriteIndexedValues( _
                                        keyName As String, _
                                        subKeyName As String, _
                                        itemName As String, _
                                        valuePrefix As String, _
                                        ByRef values As String(), _
                                        count As Integer _
                                        ) As Integer

        Return WriteIndexedValues(keyName & "\" & subKeyName, itemName, valuePrefix, values, count)

    End Function


    ''' <summary>
    ''' Writes values(0..limit-1) as numbered values named valuePrefix plus a three-digit index, for
    ''' example "Item000", "Item001", under baseKeyPath &amp; keyName &amp; "\" &amp; subKeyName.
    ''' DeleteSubKey is called first, and its errors are swallowed, so a missing key does not stop
    ''' the writes.
    ''' </summary>
    Public Function WriteIndexedValues( _
        keyName As String, _
        subKeyName As String, _
        valuePrefix As String, _
        ByRef values As String(), _
        count As Integer _
    ) As Integer


        Dim result As Integer
        Dim limit As Integer
        Dim suffix As String = ""

        '값 이름 앞부분의 공백문자 모두제거
        valuePrefix = valuePrefix.Trim

        '하위 키 모두 삭제
        DeleteSubKey(keyName, subKeyName)

        'count값에 따라 배열생성
        'count값 0 ~ 999의 값이 입력되어야 한다.
        If count >= 1000 Then
            ' Caps the count so indexes stop at 999, the largest number that fits the three-digit
            ' suffix.
            count = 1000
        End If

        ' Never reads past the array: with count 10 and a 4-element array, only 4 values are
        ' written.
        If count > values.Length Then
            limit = values.Length
        Else
            limit = count
        End If


        ' A count of zero or less gives an empty loop and nothing is written, yet the method still
        ' returns 1.
        For i As Integer = 0 To limit - 1
            '값 이름 뒤에 붙일 숫자 만들기
            suffix = "00000" & Trim(Str(i))
            ' Str(7) yields " 7", Trim makes "7", prefixing gives "000007" and the last three
            ' characters give "007"; for i = 123 the result is "123".
            suffix = suffix.Substring(suffix.Length - 3, 3)

            ' The per-value result is not checked, so a failed write shows its message box and the
            ' loop goes on to the next index.
            result = WriteSetting(keyName.Trim & "\" & subKeyName.Trim, valuePrefix & suffix, values(i))
        Next

        ' Always 1, whatever the individual writes returned.
        Return 1

    End Function

    ''' <summary>
    ''' Stores the combo box's list through WriteIndexedValues with the same key layout as the
    ''' six-argument WriteIndexedValues; count still caps how many entries are saved.
    ''' </summary>
    Public Function WriteComboItems( _
                                        keyName As String, _
                                        subKeyName As String, _
                                        itemName As String, _
                                        valuePrefix As String, _
                                        ByRef combo As ComboBox, _
                                        count As Integer _
                                        ) As Integer

        Dim items As String() = utilities.GetComboItems(combo)

        Return WriteIndexedValues(keyName & "\" & subKeyName, itemName, valuePrefix, items, count)

    End Function

    ''' <summary>
    ''' Same as above without the itemName level; pair it with the five-argument ReadComboItems so
    ''' the key paths match.
    ''' </summary>
    Public Function WriteComboItems( _
                                        keyName As String, _
                                        subKeyName As String, _
                                        valuePrefix As String, _
                                        ByRef combo As ComboBox, _
                                        count As Integer _
                                        ) As Integer

        Dim items As String() = utilities.GetComboItems(combo)

        Return WriteIndexedValues(keyName, subKeyName, valuePrefix, items, count)

    End Function

    ''' <summary>
    ''' Mirror of the five-argument WriteSetting: the same names read back the same value.
    ''' </summary>
    Public Function ReadSetting( _
        keyName As String, _
        subKeyName As String, _
        itemName As String, _
        valueName As String, _
        defaultValue As Object _
    ) As Object

        Return ReadSetting(keyName.Trim & "\" & subKeyName.Trim & "\" & itemName.Trim, valueName, defaultValue)

    End Function

    Public Function ReadSetting( _
        keyName As String, _
        subKeyName As String, _
        valueName As String, _
        defaultValue As Object _
    ) As Object

        Return ReadSetting(keyName.Trim & "\" & subKeyName.Trim, valueName, defaultValue _
                    )

    End Function

    ''' <summary>
    ''' All ReadSetting overloads end here. The default is returned when the key or the value does
    ''' not exist.
    ''' </summary>
    Public Function ReadSetting( _
        keyName As String, _
        valueName As String, _
        defaultValue As Object _
    ) As Object

        Dim keyPath As String

        keyPath = baseKeyPath & keyName.Trim

        Return ReadRegistryValue(keyPath, valueName, defaultValue)

    End Function

    ''' <summary>
    ''' Reads from HKCU\Software\keyName directly, matching WriteRootValue.
    ''' </summary>
    Public Function ReadRootValue( _
        keyName As String, _
        valueName As String, _
        defaultValue As Object _
    ) As Object

        Dim keyPath As String

        keyPath = "Software\" & keyName

        Return ReadRegistryValue(keyPath, valueName, defaultValue)

    End Function

    ''' <summary>
    ''' Path rules match the six-argument WriteRegistryValue, including the absence of "\Reg\" when
    ''' companyFolder is given.
    ''' </summary>
    Public Function ReadRegistryValue( _
       keyName As String, _
       subKeyName As String, _
       itemName As String, _
       valueName As String, _
       defaultValue As Object, _
       Optional companyFolder As String = "" _
    ) As Object

        Dim keyPath As String = ""
        If companyFolder.Trim = "" Then
            keyPath = baseKeyPath
        Else
            companyFolder = utilities.EnsureSuffix(companyFolder.Trim, "\")
            keyPath = "Software\" & companyFolder
        End If

        keyPath = keyPath & keyName.Trim & "\" & subKeyName.Trim & "\" & itemName.Trim
        Return ReadRegistryValue(keyPath, valueName, defaultValue)

    End Function

    ''' <summary>
    ''' Central read. OpenSubKey opens read-only and returns Nothing for a missing key, so the
    ''' GetValue call then throws NullReferenceException, which is caught and mapped to
    ''' defaultValue. Other exceptions, such as access denied, reach the caller.
    ''' </summary>
    Public Function ReadRegistryValue( _
        keyPath As String, _
        valueName As String, _
        defaultValue As Object _
    ) As Object


        Dim result As Object

        Try

            Dim value As Object
            Dim key As RegistryKey
            ' Read-only open is enough here; only the delete methods ask for write access.
            key = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(keyPath)

            value = key.GetValue(valueName)

            key.Close()

            ' String values are trimmed, so a stored "  abc " comes back as "abc". A stored empty
            ' or blank string comes back as "", not as the default, because only Nothing triggers
            ' the fallback.
            If TypeOf value Is String Then
                value = CStr(value).Trim
            End If

            ' GetValue returns Nothing when the key exists but the value name does not, which is
            ' the second way the default is used.
            If value Is Nothing Then
                result = defaultValue
            Else
                result = value
            End If

        Catch ex As NullReferenceException
            result = defaultValue
        End Try

        Return result

    End Function

    ''' <summary>
    ''' Folds keyName and subKeyName together exactly like the six-argument WriteIndexedValues, so
    ''' the same arguments read back what that wrote.
    ''' </summary>
    Public Function ReadIndexedValues( _
                                        keyName As String, _
                                        subKeyName As String, _
                                        itemName As String, _
                                        valuePrefix As String, _
                                        count As Integer _
                                        ) As String()

        Return ReadIndexedValues(keyName & "\" & subKeyName, itemName, valuePrefix, count)
    End Function

    ''' <summary>
    ''' Reads valuePrefix &amp; "000" upward and returns only the values that exist, packed with no
    ''' gaps: if only "Item000" and "Item002" are present with count 3, the result has two elements.
    ''' A count of zero or less, or no matches, gives an empty array, never Nothing.
    ''' </summary>
    Public Function ReadIndexedValues( _
        keyName As String, _
        subKeyName As String, _
        valuePrefix As String, _
        count As Integer _
    ) As String()

        Dim index As Integer
        Dim values() As String
        Dim value As Object
        Dim limit As Integer
        Dim suffix As String = ""

        ' Starting from an empty array means callers can always use values.Length.
        values = New String() {}

        index = 0
        '값 이름 앞부분의 공백문자 모두제거
        valuePrefix = valuePrefix.Trim

        'count값에 따라 배열생성
        'count값 0 ~ 999의 값이 입력되어야 한다.
        If count > 1000 Then
            ' Allows indexes 0 to 999, the same range the writer can produce.
            limit = 1000
        Else
            limit = count
        End If


        index = 0
        For i As Integer = 0 To limit - 1
            '값 이름 뒤에 붙일 숫자 만들기
            suffix = "00000" & Trim(Str(i))
            ' Same suffix construction as the writer, so index 5 reads the value named valuePrefix
            ' & "005".
            suffix = suffix.Substring(suffix.Length - 3, 3)

            ' Nothing as the default is what lets missing entries be skipped below; stored strings
            ' arrive already trimmed.
            value = ReadSetting(keyName.Trim & "\" & subKeyName.Trim, valuePrefix.Trim & suffix, Nothing)
            If Not value Is Nothing Then
                ' Grows the array by one slot per found value, keeping earlier entries.
                ReDim Preserve values(index)

                values(index) = CStr(value)
                index = index + 1
            End If
        Next i
        Return values
    End Function

    ''' <summary>
    ''' Reads with the same key layout as the six-argument WriteComboItems and fills the combo box
    ''' through utilities.SetComboItemsFromArray.
    ''' </summary>
    Public Sub ReadComboItems( _
                                        keyName As String, _
                                        subKeyName As String, _
                                        itemName As String, _
                                        valuePrefix As String, _
                                        ByRef combo As ComboBox, _
                                        count As Integer _
                                        )
        Dim items As String() = ReadIndexedValues(keyName & "\" & subKeyName, itemName, valuePrefix, count)
        utilities.SetComboItemsFromArray(combo, items)
    End Sub

    ''' <summary>
    ''' Counterpart of the five-argument WriteComboItems.
    ''' </summary>
    Public Sub ReadComboItems( _
                                        keyName As String, _
                                        subKeyName As String, _
                                        valuePrefix As String, _
                                        ByRef combo As ComboBox, _
                                        count As Integer _
                                        )
        Dim items As String() = ReadIndexedValues(keyName, subKeyName, valuePrefix, count)
        utilities.SetComboItemsFromArray(combo, items)
    End Sub

#Region "Function 하위그룹 한번에 구하기"

    ''' <summary>
    ''' Joins the trimmed names and lists the child keys under baseKeyPath.
    ''' </summary>
    Public Function ListSubKeys(keyName As String, subKeyName As String, itemName As String) As String()
        Return ListSubKeys(keyName.Trim & "\" & subKeyName.Trim & "\" & itemName.Trim)
    End Function

    Public Function ListSubKeys(keyName As String, subKeyName As String) As String()
        Return ListSubKeys(keyName.Trim & "\" & subKeyName.Trim)
    End Function

    ''' <summary>
    ''' Returns the names of the immediate child keys of baseKeyPath &amp; keyName, or Nothing if
    ''' that key does not exist.
    ''' </summary>
    Public Function ListSubKeys(ByVal keyName As String) As String()
        Dim keyPath As String = baseKeyPath & keyName.Trim
        Return ListSubKeyNames(keyPath)
    End Function

    ''' <summary>
    ''' Same listing for HKCU\Software\keyName, matching ReadRootValue and WriteRootValue paths.
    ''' </summary>
    Public Function ListRootSubKeys(ByVal keyName As String) As String()
        Dim keyPath As String = "Software\" & keyName
        Return ListSubKeyNames(keyPath)
    End Function

    ''' <summary>
    ''' Path rules match the six-argument Read and WriteRegistryValue, including no "\Reg\" level
    ''' when companyFolder is given.
    ''' </summary>
    Public Function ListSubKeyNames( _
        keyName As String, _
        subKeyName As String, _
        itemName As String, _
        Optional companyFolder As String = "" _
        ) As String()


        Dim keyPath As String = ""
        If companyFolder.Trim = "" Then
            keyPath = baseKeyPath
        Else
            companyFolder = utilities.EnsureSuffix(companyFolder.Trim, "\")
            keyPath = "Software\" & companyFolder
        End If

        keyPath = keyPath & keyName.Trim & "\" & subKeyName.Trim & "\" & itemName.Trim
        Return ListSubKeyNames(keyPath)

    End Function

    ''' <summary>
    ''' GetSubKeyNames returns only direct children, not the whole tree. A key with no children
    ''' gives an empty array.
    ''' </summary>
    Public Function ListSubKeyNames(ByVal keyPath As String) As String()
        Dim names As String()

        Try

            'Key열고
            Dim key As RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(keyPath)

            'SubKey 전부가져오기
            names = key.GetSubKeyNames()
            key.Close()

            Return names

        Catch ex As NullReferenceException
            ' A missing key yields Nothing rather than an empty array, so callers must check for
            ' Nothing before using the result.
            Return Nothing
        End Try
    End Function

#End Region

    ''' <summary>
    ''' Deletes a whole key tree given as a path relative to the settings root. For example,
    ''' "App\Form\" becomes baseKeyPath &amp; "App\Form" after the trailing "\" is removed, and is
    ''' then split at its last backslash into parent "…\App" and child "Form".
    ''' </summary>
    Public Sub DeleteSettingsKey(ByVal subKeyPath As String, Optional ByVal companyFolder As String = "")


        Dim rootPath As String = ""
        If companyFolder.Trim = "" Then
            rootPath = baseKeyPath
        Else
            ' Unlike WriteRegistryValue and ReadRegistryValue, this branch does add regFolder, so
            ' a companyFolder here points at the same layout as baseKeyPath.
            rootPath = "Software\" & companyFolder.Trim & regFolder
        End If

        'sub_key 경로 
        subKeyPath = rootPath & subKeyPath

        '끝의 "\" 제거
        subKeyPath = utilities.TrimSuffix(subKeyPath, "\")

        '상위 Key 경로
        Dim parentPath As String = utilities.TextBeforeLast(subKeyPath, "\")

        '삭제할 하위Key
        Dim childName As String = utilities.TextAfterLast(subKeyPath, "\")
        ' An empty last segment means there is nothing to delete, so the method returns before
        ' opening any key.
        If childName.Trim = "" Then
            Exit Sub
        End If

        Try

            ' The parent is opened writable because DeleteSubKeyTree needs write access on it. Any
            ' failure, including a missing parent, is silently ignored.
            Dim key As RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(parentPath, True)
            key.DeleteSubKeyTree(childName)
            key.Close()


        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Opens baseKeyPath &amp; keyName &amp; "\" &amp; subKeyName and removes a child with the same
    ''' name as subKeyName beneath it. keyName is used untrimmed here, unlike in the write paths.
    ''' </summary>
    Public Sub DeleteSubKey(keyName As String, subKeyName As String)

        Dim keyPath As String = baseKeyPath & keyName & "\" & subKeyName.Trim

        Try

            Dim key As RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(keyPath, True)
            ' DeleteSubKeyTree removes the child and all its descendants; errors, such as the
            ' child not existing, are swallowed.
            key.DeleteSubKeyTree(subKeyName)
            key.Close()
        Catch ex As Exception

        End Try

    End Sub

    ' ==========================================================
    ' 함 수 명 : DeleteChildKey()
    ' 예     제 : DeleteChildKey("MyApp", "MyForm", "MyKey")
    ' ==========================================================
    ' Reg. key 뒤에 subKey를 붙여주어야 한다.
    ' 상위키(1st subtree)는 제외하고 작성한다(HKey_current_user\software\)
    Public Sub DeleteChildKey(keyName As String, subKeyName As String, childName As String)
        ' With a childName, deletes keyName\subKeyName\childName; with a blank childName, deletes
        ' keyName\subKeyName itself from its parent. Both branches remove the whole subtree and
        ' ignore every error.
        Try
            Dim keyPath As String
            Dim key As RegistryKey
            If childName.Trim <> "" Then


                ' The parent of the key being deleted must be opened writable for DeleteSubKeyTree
                ' to succeed.
                keyPath = baseKeyPath & keyName & "\" & subKeyName.Trim

                'sub_key 열어서(Reg_key, subkey 세개 모두 입력)
                key = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(keyPath, True)
                'sub_key 삭제
                key.DeleteSubKeyTree(childName)
                key.Close()

            Else

                'Reg_key, subkey만입력했다면 subkey 삭제
                Dim parentPath As String = baseKeyPath & keyName

                'subkey상위 reg_key열어서
                Dim parentKey As RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(parentPath, True)
                'subkey 삭제
                parentKey.DeleteSubKeyTree(subKeyName.Trim)
                parentKey.Close()

            End If
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Removes one value from baseKeyPath &amp; keyName\subKeyName\itemName, leaving the key itself
    ''' in place.
    ''' </summary>
    Public Sub DeleteValue(ByVal keyName As String, ByVal subKeyName As String, ByVal itemName As String, ByVal valueName As String)
        '입력되는 subKeyName값은 reg_key, itemName값은 reg_key_sub, valueName값은 value_name

        Dim keyPath As String
        keyPath = baseKeyPath & keyName & "\" & subKeyName.Trim & "\" & itemName.Trim

        Try

            Dim key As RegistryKey
            key = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(keyPath, True)
            ' Passing False means a missing value is not an error; a missing key still throws
            ' inside the Try and is ignored.
            key.DeleteValue(valueName, False)
            key.Close()


        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Unlike the four-argument overload this has no Try block: if the key is missing, OpenSubKey
    ''' returns Nothing and the exception goes to the caller.
    ''' </summary>
    Public Sub DeleteValue(ByVal keyName As String, ByVal subKeyName As String, ByVal valueName As String)

        'Reg_key, sub_key, value_name 를 입력했다면 value삭제
        Dim keyPath As String = baseKeyPath & keyName & "\" & subKeyName.Trim

        Dim key As RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(keyPath, True)
        key.DeleteValue(valueName, False)
        key.Close()

    End Sub

    ' ==========================================================
    ' 함 수 명 : RegisterInstall()
    ' 설     명 : Regedit에 설치폴더, 데이타폴더, 설치일자를 저장한다.
    ' ==========================================================
    Public Function RegisterInstall(ByVal dataFolder As String, Optional ByVal appName As String = "") As Integer

        '--------------------------------------------------------
        ' Regedit등록: Software\SystemName App.path
        ' 폴더정보
        ' 설치폴더, 데이타폴더, 설치일자
        '--------------------------------------------------------
        If appName.Trim = "" Then
            appName = My.Application.Info.AssemblyName
        End If
        ' Key is InstallKeyRoot plus the application name, defaulting to the assembly name, so
        ' each application gets its own install key independent of CompanyFolder.
        Dim keyPath As String = InstallKeyRoot & appName
        Dim result As Integer = 0

        ' Writes in a fixed order: startup folder, data folder, then date; the first failure
        ' returns -1 and leaves any later values unwritten.
        result = WriteRegistryValue(keyPath, InstallFolderName, Application.StartupPath)
        If result < 0 Then
            Return -1
        End If

        result = WriteRegistryValue(keyPath, DataFolderName, dataFolder)
        If result < 0 Then
            Return -1
        End If

        ' The date is stored as the text of utilities.TodayAsInt, and the result of this last
        ' write is returned as is, 1 or -1.
        result = Me.WriteRegistryValue(keyPath, InstallDateName, utilities.TodayAsInt().ToString)
        Return result

    End Function

    ' ==========================================================
    ' 함 수 명 : ReadInstallInfo()
    ' 설     명 : Regedit에 저장된 설치폴더, 데이타폴더, 설치일자를 읽는다.
    ' ==========================================================
    Public Function ReadInstallInfo(ByRef installFolder As String, ByRef dataFolder As String, ByRef installDate As String, Optional ByVal appName As String = "") As Integer
        '--------------------------------------------------------
        ' Regedit등록: Software\SystemName App.path
        '--------------------------------------------------------

        Dim keyPath As String
        Dim unused As String = ""

        If appName.Trim = "" Then
            appName = My.Application.Info.AssemblyName
        End If

        ' Same key as RegisterInstall, so appName must match between the two calls.
        keyPath = InstallKeyRoot & appName

        ' Outputs are reset first, so on early failure the caller sees blanks for the values not
        ' yet read. installDate is "0" only until its own read replaces it.
        installFolder = ""
        dataFolder = ""
        installDate = "0"


        '설치경로
        installFolder = CStr(ReadRegistryValue(keyPath, InstallFolderName, ""))
        ' Each read uses "" as its default, so a missing key or value returns -1 at the first gap;
        ' 1 means all three were present and non-blank.
        If installFolder.Trim = "" Then
            Return -1
        End If

        '데이타경로
        dataFolder = CStr(ReadRegistryValue(keyPath, DataFolderName, ""))
        If dataFolder.Trim = "" Then
            Return -1
        End If

        '설치일자
        installDate = CStr(ReadRegistryValue(keyPath, InstallDateName, ""))
        If installDate.Trim = "" Then
            Return -1
        End If

        Return 1

    End Function

    '--------------------------------------------------------
    ' proxy values 입력하기
    '--------------------------------------------------------
    Const ProxyKey As String = "proxy_data"

    ''' <summary>
    ''' Saves the proxy settings as values under baseKeyPath &amp; "proxy_data". URL, ID and
    ''' password are trimmed and passed through TextCipher.EncryptMarked; the bypass list is stored
    ''' as one comma-joined string.
    ''' </summary>
    Public Function WriteProxySettings( _
        proxyEnabled As Integer, _
        proxyUrl As String, _
        proxyId As String, _
        proxyPassword As String, _
        bypassList As String() _
        ) As Integer

        ' Each write is checked and the first failure returns -1 right away, so later values may
        ' keep their old contents.
        Dim result As Integer = 0
        '--------------------------------------------------------
        ' proxy on/off
        '--------------------------------------------------------
        result = WriteSetting(ProxyKey, "proxyFG", proxyEnabled.ToString)
        If result < 0 Then
            Return result
        End If

        '--------------------------------------------------------
        ' proxy url
        '--------------------------------------------------------
        result = WriteSetting(ProxyKey, "proxy_URL", TextCipher.EncryptMarked(proxyUrl.Trim, ""))
        ' The same TextCipher.EncryptMarked call pattern is used for ID and password;
        ' ReadProxySettings reverses it with DecryptMarked, so the two must stay paired.
        If result < 0 Then
            Return result
        End If

        '--------------------------------------------------------
        ' proxy 로그인ID
        '--------------------------------------------------------
        result = WriteSetting(ProxyKey, "proxy_ID", TextCipher.EncryptMarked(proxyId.Trim, ""))
        If result < 0 Then
            Return result
        End If

        '--------------------------------------------------------
        ' proxy 로그인 pw
        '--------------------------------------------------------
        result = WriteSetting(ProxyKey, "proxy_PW", TextCipher.EncryptMarked(proxyPassword.Trim, ""))
        If result < 0 Then
            Return result
        End If


        '--------------------------------------------------------
        ' proxy bypass
        '--------------------------------------------------------
        result = WriteSetting(ProxyKey, "proxy_Bypass", utilities.JoinWithComma(bypassList))
        ' The bypass list is joined by utilities.JoinWithComma, and ReadProxySettings splits it
        ' with utilities.SplitComma; entries containing commas would not round-trip.
        If result < 0 Then
            Return result
        End If


        ' Returns 1 only after all five writes succeeded.
        Return 1

    End Function


    '--------------------------------------------------------
    ' proxy 가져오기
    ' proxy enable 유무
    ' proxy url
    ' proxy 로그인ID
    ' proxy 로그인 pw
    ' proxy bypass url
    '--------------------------------------------------------
    Public Function ReadProxySettings( _
        ByRef proxyEnabled As Integer, _
        ByRef proxyUrl As String, _
        ByRef proxyId As String, _
        ByRef proxyPassword As String, _
        ByRef bypassList As String() _
        ) As Integer
        '--------------------------------------------------------

        proxyUrl = ""
        ' Outputs are cleared before reading so no caller value leaks through.
        proxyId = ""
        proxyPassword = ""
        bypassList = Nothing

        Dim bypassText As String = ""

        ' The flag is stored as text; Val then CInt turns "1" into 1, and a missing or non-numeric
        ' value becomes 0, so proxy use defaults to off.
        proxyEnabled = CInt(Val(ReadSetting(ProxyKey, "proxyFG", "0")))
        ' A missing value reads as "" and is handed to DecryptMarked, matching the form
        ' EncryptMarked produced on write.
        proxyUrl = TextCipher.DecryptMarked(CStr(ReadSetting(ProxyKey, "proxy_URL", "")), "")
        proxyId = TextCipher.DecryptMarked(CStr(ReadSetting(ProxyKey, "proxy_ID", "")), "")
        proxyPassword = TextCipher.DecryptMarked(CStr(ReadSetting(ProxyKey, "proxy_PW", "")), "")
        bypassText = CStr(ReadSetting(ProxyKey, "proxy_Bypass", ""))

        '배열분리
        bypassList = utilities.SplitComma(bypassText.Trim)

        ' Always returns 1; missing settings show up as empty strings and a flag of 0, not as a
        ' failure code.
        Return 1

    End Function


    ' ==========================================================
    ' 함 수 명 : PlaceFormOnScreen()
    ' 설     명 : 폼최대화 지원 안되는 컨트롤(Form_size_fixed, Form_minimum)에서 사용한다.
    ' ==========================================================
    Public Sub PlaceFormOnScreen(ByRef form As Form)

        ' Uses the assembly name and the form's Name as the key path, so two forms with the same
        ' Name share one saved position.
        Dim appName As String = My.Application.Info.AssemblyName
        Dim formName As String = form.Name
        PlaceFormOnScreen(form, appName, formName)
    End Sub

    ''' <summary>
    ''' Restores only Top and Left from baseKeyPath &amp; appName\formName; the form keeps its
    ''' current size. Missing values mean the form is centred.
    ''' </summary>
    Public Sub PlaceFormOnScreen(ByRef form As Form, ByVal appName As String, ByVal formName As String)

        '------------------------------------------------------------------
        ' 화면크기 정보구하기
        '------------------------------------------------------------------
        Dim screenWidth As Integer = SystemInformation.WorkingArea.Width
        ' Uses the working area of the primary display, which excludes the taskbar; a position
        ' saved on another monitor falls outside this range and is recentred.
        Dim screenHeight As Integer = SystemInformation.WorkingArea.Height

        Dim savedText As String = ""

        '------------------------------------------------------------------
        '이전 top 가져오기
        '------------------------------------------------------------------
        Dim savedTop As Integer

        ' FmTop and FmLeft are the same value names that SaveFormPosition writes.
        savedText = CStr(ReadSetting(appName, formName, "FmTop", ""))
        ' A missing value is read back as "" because that is the default passed, so blank means
        ' never saved.
        If savedText.Trim = "" Then
            'default값
            savedTop = CInt((screenHeight - form.Height) / 2)
        Else
            'Registry에 저장된 값
            savedTop = utilities.ToIntSafe(savedText)
        End If

        '------------------------------------------------------------------
        '이전 left 가져오기
        '------------------------------------------------------------------
        Dim savedLeft As Integer

        savedText = CStr(ReadSetting(appName, formName, "FmLeft", ""))
        If savedText.Trim = "" Then
            'default값
            savedLeft = CInt((screenWidth - form.Width) / 2)
        Else
            'Registry에 저장된 값
            savedLeft = utilities.ToIntSafe(savedText)
        End If

        '------------------------------------------------------
        ' Registry에 저장된 값(before)을 검사해여 화면에서 사라지지 않게 한다.(화면보정)
        ' 화면밖으로 사라지는 경우 화면위 중앙으로 위치시킨다.
        '------------------------------------------------------
        If savedTop < 0 Or savedTop > screenHeight - form.Height Then
            ' Any top that would put part of the form above or below the working area is replaced
            ' by the centre; with a height of 1040 and a form of 300 this gives 370. CInt rounds
            ' halves to even, so 741 / 2 also gives 370.
            form.Top = CInt((screenHeight - form.Height) / 2)
        Else
            form.Top = savedTop
        End If

        ' The same check and centring for the horizontal position.
        If savedLeft < 0 Or savedLeft > screenWidth - form.Width Then
            form.Left = CInt((screenWidth - form.Width) / 2)
        Else
            form.Left = savedLeft
        End If


    End Sub

    ' ==========================================================
    ' 함 수 명 : RestoreFormBounds()
    ' 설     명 : 폼최대화 지원기능 구현시 사용한다.
    ' ==========================================================
    Public Sub RestoreFormBounds(ByRef form As Form, Optional ByVal defaultWidth As Integer = 500, Optional ByVal defaultHeight As Integer = 300, Optional ByVal minWidth As Integer = 0, Optional ByVal minHeight As Integer = 0)

        ' Defaults to the same assembly-name and form-name key as SaveFormPosition.
        Dim appName As String = My.Application.Info.AssemblyName
        Dim formName As String = form.Name
        RestoreFormBounds(form, appName, formName, defaultWidth, defaultHeight, minWidth, minHeight)
    End Sub

    ''' <summary>
    ''' Restores size first and then position, so the position check uses the restored size. A size
    ''' outside the allowed range is replaced by the default, not clamped.
    ''' </summary>
    Public Sub RestoreFormBounds(ByRef form As Form, ByVal appName As String, ByVal formName As String, Optional ByVal defaultWidth As Integer = 500, Optional ByVal defaultHeight As Integer = 300, Optional ByVal minWidth As Integer = 0, Optional ByVal minHeight As Integer = 0)

        '------------------------------------------------------------------
        ' 화면크기 정보구하기
        '------------------------------------------------------------------
        Dim savedHeight As Integer
        Dim savedLeft As Integer
        Dim savedTop As Integer
        Dim savedWidth As Integer
        ' Working area of the primary display, as in PlaceFormOnScreen.
        Dim screenWidth As Integer = SystemInformation.WorkingArea.Width
        Dim screenHeight As Integer = SystemInformation.WorkingArea.Height

        Dim savedText As String = ""

        ' Floors the minimums at 200 by 150, so callers passing 0 still reject saved sizes smaller
        ' than that.
        If minWidth < 200 Then minWidth = 200
        If minHeight < 150 Then minHeight = 150


        '------------------------------------------------------------------
        '이전 top, left 가져오기
        '------------------------------------------------------------------
        savedText = CStr(ReadSetting(appName, formName, "FmTop", ""))
        ' Blank means never saved, which leads to centring using the form's size before the resize
        ' below.
        If savedText.Trim = "" Then
            'default값
            savedTop = CInt((screenHeight - form.Height) / 2)
        Else
            'Registry에 저장된 값
            savedTop = utilities.ToIntSafe(savedText)
        End If

        savedText = CStr(ReadSetting(appName, formName, "FmLeft", ""))
        If savedText.Trim = "" Then
            'default 값
            savedLeft = CInt((screenWidth - form.Width) / 2)
        Else
            'Registry에 저장된 값
            savedLeft = utilities.ToIntSafe(savedText)
        End If


        '------------------------------------------------------------------
        ' 이전 폼 width,height 가져오기
        ' default width, height 읽어온다.
        '------------------------------------------------------------------

        savedText = CStr(ReadSetting(appName, formName, "FmWidth", defaultWidth))
        ' The default passed to ReadSetting is an Integer, so CStr turns 500 into "500" when no
        ' width is stored.
        savedWidth = utilities.ToIntSafe(savedText)

        ' Height follows the same path with defaultHeight.
        savedText = CStr(ReadSetting(appName, formName, "FmHeight", defaultHeight))
        savedHeight = utilities.ToIntSafe(savedText)


        '------------------------------------------------------------------
        ' Registry에 저장된 값(before)을 검사해여 화면에서 사라지지 않게 한다.(화면보정)
        ' 화면밖으로 사라지는 경우 화면위 중앙으로 위치시킨다.
        '------------------------------------------------------------------
        If savedWidth < minWidth Or savedWidth > screenWidth Then
            ' Example: saved width 150 with the floor of 200 gives 150 < 200, so the width becomes
            ' defaultWidth, 500 unless overridden.
            form.Width = defaultWidth
        Else
            form.Width = savedWidth
        End If

        If savedHeight < minHeight Or savedHeight > screenHeight Then
            form.Height = defaultHeight
        Else
            form.Height = savedHeight
        End If

        ' Checked against the new form.Height set just above; a top that fitted the old size may
        ' now be recentred.
        If savedTop < 0 Or savedTop > screenHeight - form.Height Then
            form.Top = CInt((screenHeight - form.Height) / 2)
        Else
            form.Top = savedTop
        End If

        If savedLeft < 0 Or savedLeft > screenWidth - form.Width Then
            form.Left = CInt((screenWidth - form.Width) / 2)
        Else
            form.Left = savedLeft
        End If

    End Sub

    ''' <summary>
    ''' Uses the same default key as RestoreFormBounds and PlaceFormOnScreen.
    ''' </summary>
    Public Sub SaveFormPosition(ByRef form As Form)

        Dim appName As String = My.Application.Info.AssemblyName
        Dim formName As String = form.Name
        SaveFormPosition(form, appName, formName)
    End Sub

    ''' <summary>
    ''' Writes all four values that RestoreFormBounds reads; results are ignored, and a failed write
    ''' shows its own message box.
    ''' </summary>
    Public Sub SaveFormPosition(ByRef form As Form, ByVal appName As String, ByVal formName As String)
        Dim result As Integer
        ' Str adds a leading space to non-negative numbers, so Trim stores "120" rather than "
        ' 120"; negative values such as "-8" are unaffected.
        result = WriteSetting(appName, formName, "FmTop", Str(form.Top).Trim)
        result = WriteSetting(appName, formName, "FmLeft", Str(form.Left).Trim)
        result = WriteSetting(appName, formName, "FmWidth", Str(form.Width).Trim)
        result = WriteSetting(appName, formName, "FmHeight", Str(form.Height).Trim)
    End Sub


    ' ==========================================================
    ' 함 수 명 : RestoreFormSize()
    ' 설     명 : 폼최대화 지원 안되는 컨트롤(Form_size_fixed, Form_minimum)에서 사용한다.
    ' ==========================================================
    Public Sub RestoreFormSize(ByRef form As Form, Optional ByVal defaultWidth As Integer = 500, Optional ByVal defaultHeight As Integer = 300, Optional ByVal minWidth As Integer = 0, Optional ByVal minHeight As Integer = 0)

        ' Defaults to the assembly-name and form-name key used by SaveFormSize.
        Dim appName As String = My.Application.Info.AssemblyName
        Dim formName As String = form.Name
        RestoreFormSize(form, appName, formName, defaultWidth, defaultHeight, minWidth, minHeight)
    End Sub

    ''' <summary>
    ''' Same size logic as RestoreFormBounds without touching Top or Left, for forms whose position
    ''' is set elsewhere.
    ''' </summary>
    Public Sub RestoreFormSize(ByRef form As Form, ByVal appName As String, ByVal formName As String, Optional ByVal defaultWidth As Integer = 500, Optional ByVal defaultHeight As Integer = 300, Optional ByVal minWidth As Integer = 0, Optional ByVal minHeight As Integer = 0)
        '------------------------------------------------------------------
        ' 화면크기 정보구하기
        '------------------------------------------------------------------
        Dim savedHeight As Integer
        Dim savedWidth As Integer
        Dim screenWidth As Integer = SystemInformation.WorkingArea.Width
        Dim screenHeight As Integer = SystemInformation.WorkingArea.Height

        Dim savedText As String = ""

        ' Same 200 by 150 floor as RestoreFormBounds.
        If minWidth < 200 Then minWidth = 200
        If minHeight < 150 Then minHeight = 150

        '------------------------------------------------------------------
        ' 이전 폼 width,height 가져오기
        ' default width, height 읽어온다.
        '------------------------------------------------------------------

        savedText = CStr(ReadSetting(appName, formName, "FmWidth", defaultWidth))
        ' A missing value falls back to the default through ReadSetting, so an unsaved form starts
        ' at defaultWidth.
        savedWidth = utilities.ToIntSafe(savedText)

        savedText = CStr(ReadSetting(appName, formName, "FmHeight", defaultHeight))
        savedHeight = utilities.ToIntSafe(savedText)

        '------------------------------------------------------
        ' Registry에 저장된 값(before)을 검사해여 화면에서 사라지지 않게 한다.(화면보정)
        '------------------------------------------------------
        If savedWidth < minWidth Or savedWidth > screenWidth Then
            ' Out-of-range sizes, too small or wider than the working area, are replaced by the
            ' defaults.
            form.Width = defaultWidth
        Else
            form.Width = savedWidth
        End If

        If savedHeight < minHeight Or savedHeight > screenHeight Then
            form.Height = defaultHeight
        Else
            form.Height = savedHeight
        End If

    End Sub

    ''' <summary>
    ''' Uses the same default key as RestoreFormSize.
    ''' </summary>
    Public Sub SaveFormSize(ByRef form As Form)

        Dim appName As String = My.Application.Info.AssemblyName
        Dim formName As String = form.Name
        SaveFormSize(form, appName, formName)
    End Sub

    ''' <summary>
    ''' Saves only width and height, leaving any stored FmTop and FmLeft unchanged.
    ''' </summary>
    Public Sub SaveFormSize(ByRef form As Form, ByVal appName As String, ByVal formName As String)
        Dim result As Integer
        ' Trim strips the leading space that Str adds, matching the form SaveFormPosition stores.
        result = WriteSetting(appName, formName, "FmWidth", Str(form.Width).Trim)
        result = WriteSetting(appName, formName, "FmHeight", Str(form.Height).Trim)
    End Sub



End Class
