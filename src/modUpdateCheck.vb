Module modUpdateCheck
    Public Sub checkForUpdatedVersion_Foreground(ByVal strToolURL As String, Optional ByVal strToolName As String = "")
        '***********************************************************************************
        'This sub will check for an updated version of the calling tool
        '
        'This sub and every sub called through it will be executed in the
        'context of the foreground thread - the user interface will not
        'be available during the short time it takes to execute the
        'check
        '
        '***********************************************************************************
        Dim strCurrentVersion As String = ""
        Dim strLastVersion As String = ""
        strLastVersion = getVersionString(strToolURL, strToolName)
        strCurrentVersion = PadVersionString(My.Application.Info.Version.Major.ToString.Trim & "." & My.Application.Info.Version.Minor.ToString.Trim & "." & My.Application.Info.Version.Revision.ToString.Trim)
        If Len(strLastVersion) = 0 Then
            MsgBox("Unable to contact application home page to check for version.  You can access the home page and check for updated versions of all Calranex Unity tools by going to www.tooldownloads.example")
            Exit Sub
        End If
        If strCurrentVersion >= strLastVersion Then
            'The current version is the same as or more recent than the most recent posted version
            MsgBox("You have the most up to date version of this tool installed")
            Exit Sub
        End If
        'If we are here then there is a more recent version posted on the internet
        If MsgBox("An updated version of this tool is available on www.tooldownloads.example.  Click OK to open the application home page now", _
            MsgBoxStyle.OkCancel, "Updated version is available") = MsgBoxResult.Ok Then
            Process.Start(strToolURL)
        End If
    End Sub

    Private Function getVersionString(ByVal appURL As String, ByVal strAppName As String) As String
        '*************************************************************************************************
        'This function requires the app URL of the tool's home page on the download site,
        'it looks at the XML file of most recent versions posted on the site, then takes the part of the passed URL
        'after its first 30 characters and the strAppName passed (e.g., "COBInstaller") to look for a
        'corresponding version numeric string which is returned by the function
        'This version string has zeros padded to the left of each delimited number so that it can be simply compared as a string 
        'against the corresponding string from the app's internal version number giving a valid numeric comparison
        '*************************************************************************************************
        Dim strteamItemsTable As String = ""
        Dim intLoc As Integer
        Dim strCurrentChar As String = ""
        Dim strCurrentVersion As String = ""
        Dim strLookForString As String = ""
        Dim strShortURL As String = ""
        Dim strReturnString As String = ""
        getVersionString = ""
        'First check the passed parameter to make sure its the length we expect
        If Len(appURL) < 30 Then
            If Debugger.IsAttached Then Debugger.Break()
            Exit Function
        End If
        'Get the XML file that contains the most recent version numbers for all the tools posted to the website
        strteamItemsTable = GetURL("http://www.tooldownloads.example/SiteList/AllDownloads/AllDownloads.XML")
        If Len(strteamItemsTable) < 10 Then
            If Debugger.IsAttached Then Debugger.Break()
            Exit Function
        End If
        'The "ToolName" section of the URL is everything after the site's root
        'to the end of the passed URL, whatever that might be
        strShortURL = appURL.Substring(30)
        If Len(strAppName) > 1 Then
            'This string will be appended to the end of the application name to give a string of the form
            'toolName^shortURL^ifram_a in the XML that holds the version numbers
            strLookForString = strAppName & "^" & strShortURL & "^ifram_a"
        Else
            'If there is no strAppName defined than the longer form string is not valid and we have to just use the shorter ^shortURL^ifram_a string
            strLookForString = "^" & strShortURL & "^ifram_a"
        End If
        'strLookForString is now of a form like "PSTNPrefix^1.1^ifram_a" and all we need is to look inside the XML file for this
        'string, then pick off the next number corresponding to the new version
        intLoc = strteamItemsTable.IndexOf(strLookForString, 1)
        If intLoc < 1 Then
            If Debugger.IsAttached Then Debugger.Break()
            Exit Function
        End If
        intLoc = strteamItemsTable.IndexOf("<cell>", intLoc)
        intLoc = intLoc + 6
        'The version string should be right after this position -strip off the numeric and
        'the decimal points to get the most recent version number
        strCurrentVersion = ""
        Do
            strCurrentChar = strteamItemsTable.Substring(intLoc, 1)
            If IsNumeric(strCurrentChar) Or strCurrentChar = "." Then
                strCurrentVersion = strCurrentVersion & strCurrentChar
                intLoc = intLoc + 1
            Else
                Exit Do
            End If
        Loop
        'Pad the version string with zeros on a component by component basis so that
        'the entire string is of the format nnnn.nnnn.nnnn.nnnn for direct "alpha" comparisons
        getVersionString = PadVersionString(strCurrentVersion)
    End Function
    Private Function GetURL(ByVal strURL As String) As String
        '***********************************************************************************************
        'Returns the raw string from the app download URL
        '***********************************************************************************************
        Dim strResponse As String = ""
        On Error Resume Next
        Dim WebRequest As System.Net.WebRequest = System.Net.WebRequest.Create(strURL)
        'Request response from Server
        Dim Response As System.Net.WebResponse = WebRequest.GetResponse()
        'Open data stream
        Dim stream As IO.Stream = Response.GetResponseStream()
        'There is probably a default - but just in case
        Dim encoding As System.Text.Encoding = System.Text.Encoding.GetEncoding("utf-8")
        'Read from data stream
        Dim streamReader As New System.IO.StreamReader(stream, encoding)
        'Save to web site to string
        strResponse = streamReader.ReadToEnd()
        'Release the reader, its stream and the connection
        streamReader.Close()
        Response.Close()
        Return strResponse

    End Function
    Private Function PadVersionString(ByVal strVersionString As String) As String
        '*********************************************************************************************
        'Pad the version string with zeros on a component by component basis so that
        'the entire string is of the format nnnn.nnnn.nnnn.nnnn for direct "alpha" comparisons
        '***********************************************************************************************
        Dim strworkversion As String = ""
        Dim strversionarray() As String = Nothing
        PadVersionString = ""
        If Len(strVersionString) = 0 Then Exit Function
        'Add overrides so we ensure vers numbers are in desired format
        strversionarray = strVersionString.Split("."c)
        For i As Integer = 0 To UBound(strversionarray)
            strworkversion = strworkversion & strversionarray(i).PadLeft(4, "0"c) & "."
        Next
        strworkversion = strworkversion.Substring(0, strworkversion.Length - 1)
        PadVersionString = strworkversion
    End Function
End Module
