Imports System.DirectoryServices
''' <summary>
''' Each reader returns the first value of one directory attribute, or an empty string when the
''' entry does not carry that attribute.
''' </summary>
Public Module ADConverters
    ''' <summary>
    ''' Translates the DE to its Username
    ''' </summary>
    Public Function DEtoUsername(ByVal DE As DirectoryEntry) As String
        Dim result = ""
        ' Contains is checked first because indexing an absent property gives an empty value
        ' collection, and reading (0) from it would throw.
        If DE.Properties.Contains("samaccountname") Then result = DE.Properties("samaccountname")(0)
        Return result
    End Function
    ''' <summary>
    ''' Translates DE to first the Firstname
    ''' </summary>
    Public Function DEtoFirstName(ByVal DE As DirectoryEntry) As String
        Dim result = ""
        If DE.Properties.Contains("givenname") Then result = DE.Properties("givenname")(0)
        Return result
    End Function
    ''' <summary>
    ''' Translates DE to its Surname
    ''' </summary>
    Public Function DEtoSurname(ByVal DE As DirectoryEntry) As String
        Dim result = ""
        If DE.Properties.Contains("sn") Then result = DE.Properties("sn")(0)
        Return result
    End Function
    ''' <summary>
    ''' Translates DE to the Company entry
    ''' </summary>
    Public Function DEtoCompany(ByVal DE As DirectoryEntry) As String
        Dim result = ""
        If DE.Properties.Contains("company") Then result = DE.Properties("company")(0)
        Return result
    End Function
    ''' <summary>
    ''' Translates the DE to Description entry
    ''' </summary>
    Public Function DEtoDescription(ByVal DE As DirectoryEntry) As String
        Dim result = ""
        If DE.Properties.Contains("description") Then result = DE.Properties("description")(0)
        Return result
    End Function
    ''' <summary>
    ''' Translates the DE to the Email
    ''' </summary>
    Public Function DEtoEmail(ByVal DE As DirectoryEntry) As String
        Dim result = ""
        If DE.Properties.Contains("mail") Then result = DE.Properties("mail")(0)
        Return result
    End Function
    ''' <summary>
    ''' Translates DE to the Telephone entry
    ''' </summary>
    Public Function DEtoPhone(ByVal DE As DirectoryEntry) As String
        Dim result = ""
        If DE.Properties.Contains("telephoneNumber") Then result = DE.Properties("telephoneNumber")(0)
        Return result
    End Function
End Module
