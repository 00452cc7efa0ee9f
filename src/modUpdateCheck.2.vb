Imports System.IO
Imports System.Net
Imports System.Text

''' <summary>
''' Checks whether a newer release of this tool is listed on the application's download page and
''' tells the user. CheckForUpdatedVersion_Foreground gets the latest version through
''' GetVersionString. That function downloads a shared XML list with GetUrl and scrapes the version
''' that follows the tool's entry. Both that version and the running one pass through
''' PadVersionString so they can be compared as plain strings; an empty version string means the
''' lookup failed.
''' </summary>
Module ModUpdateCheck

    ''' <summary>
    ''' Shows one of three messages: lookup failed, already current, or update available. Only in
    ''' the last case, and only if the user clicks OK, is strToolUrl opened with the system's
    ''' default handler.
    ''' </summary>
    Public Sub CheckForUpdatedVersion_Foreground(strToolUrl As String, _
                                                 Optional strToolName As String = "")

        Dim strVersion As String
        Dim strCurrentVersionPadded As String

        strVersion = GetVersionString(strToolUrl, strToolName)

        ' The running version is built from Major, Minor and Revision; Build is not included.
        strCurrentVersionPadded = PadVersionString( _
            My.Application.Info.Version.Major.ToString.Trim & "." & _
            My.Application.Info.Version.Minor.ToString.Trim & "." & _
            My.Application.Info.Version.Revision.ToString.Trim)

        ' Comparing strings works here because both sides are zero-padded per part. For example,
        ' 1.10.0 becomes 0001.0010.0000, which sorts above 0001.0002.0015 from 1.2.15.
        If Len(strVersion) = 0 Then
            MsgBox("Unable to contact application home page to check for version.  " & _
                   "You can access the home page and check for updated versions of all Calranex Unity tools by " & _
                   "going to www.apphome.example")
        ElseIf strCurrentVersionPadded >= strVersion Then
            MsgBox("You have the most up to date version of this tool installed")
        Else
            ' Style 1 gives OK and Cancel buttons.
            If MsgBox("An updated version of this tool is available on www.apphome.example.  " & _
                  "Click OK to open the application home page now", 1, "Updated version is available") = _
                        MsgBoxResult.Ok Then
                System.Diagnostics.Process.Start(strToolUrl)
            End If
        End If


    End Sub

    ''' <summary>
    ''' Returns the padded latest version for the tool. It returns an empty string when the URL is
    ''' too short, the page cannot be fetched, or the tool's entry is not found.
    ''' </summary>
    Private Function GetVersionString(appUrl As String, strAppName As String) As String

        Dim strVersion As String
        Dim strCurrent As String
        Dim strSearchString As String
        Dim iPos As Integer
        Dim strPageString As String

        strVersion = ""

        If Len(appUrl) < 30 Then
            If Debugger.IsAttached Then
                Debugger.Break()
            End If
            Return strVersion
        End If

        strPageString = GetUrl("http://www.apphome.example/SiteList/AllDownloads/AllDownloads.XML")
        If Len(strPageString) < 10 Then
            If Debugger.IsAttached Then
                Debugger.Break()
            End If
            Return strVersion
        End If

        ' Everything after the first 30 characters of the tool URL becomes the key searched for in
        ' the page.
        strCurrent = appUrl.Substring(30)

        If Len(strAppName) > 1 Then
            strSearchString = strAppName & "^" & strCurrent & "^ifram_a"
        Else
            strSearchString = "^" & strCurrent & "^ifram_a"
        End If

        ' The search starts at index 1, and the iPos < 1 test also rejects -1, so a match at the
        ' very start of the page counts as not found.
        iPos = strPageString.IndexOf(strSearchString, 1)

        If iPos < 1 Then
            If Debugger.IsAttached Then
                Debugger.Break()
            End If
            Return strVersion
        End If

        ' The version is the run of digits and dots right after the first <cell> tag that follows
        ' the entry; adding 6 skips the tag itself. For example, <cell>2.1.7</cell> collects 2.1.7
        ' and stops at the next <.
        iPos = strPageString.IndexOf("<cell>", iPos)
        iPos += 6

        Dim strVersionTemp As String = ""
        While True
            strCurrent = strPageString.Substring(iPos, 1)
            If Not IsNumeric(strCurrent) And strCurrent <> "." Then
                Exit While
            End If

            strVersionTemp = strVersionTemp & strCurrent
            iPos += 1
        End While

        strVersion = PadVersionString(strVersionTemp)

        Return strVersion

    End Function

    ''' <summary>
    ''' With On Error Resume Next, any failure skips ahead instead of throwing. A failed request
    ''' therefore leaves the result as Nothing, which Len treats as length 0, so the caller rejects
    ''' it.
    ''' </summary>
    Private Function GetUrl(strUrl As String) As String

        On Error Resume Next

        Dim myWebRequest As WebRequest
        Dim myWebResponse As WebResponse
        Dim myStream As Stream
        Dim myEncoding As Encoding
        Dim myStreamReader As StreamReader

        myWebRequest = WebRequest.Create(strUrl)
        myWebResponse = myWebRequest.GetResponse()

        ' "Download contents as a stream."
        myStream = myWebResponse.GetResponseStream()
        ' The body is always decoded as UTF-8, whatever encoding the server declares.
        myEncoding = Encoding.GetEncoding("utf-8")
        myStreamReader = New StreamReader(myStream, myEncoding)

        GetUrl = myStreamReader.ReadToEnd()
        myStreamReader.Close()
        myWebResponse.Close()

    End Function


    ''' <summary>
    ''' Left-pads each dot-separated part to four digits so lexical order matches numeric order; for
    ''' example, 12.3 becomes 0012.0003. Parts longer than four digits are kept whole, and an empty
    ''' input returns an empty string.
    ''' </summary>
    Private Function PadVersionString(strVersionString As String) As String

        Dim strSplit() As String
        Dim strResult As String
        Dim iloop As Integer

        strResult = ""
        PadVersionString = ""

        If Len(strVersionString) > 0 Then

            strSplit = strVersionString.Split(New Char() {"."c})
            For iloop = 0 To UBound(strSplit, 1)
                strResult = strResult & strSplit(iloop).PadLeft(4, "0") & "."
            Next

            ' Drop the trailing dot added after the last part.
            strResult = strResult.Substring(0, strResult.Length - 1)
            PadVersionString = strResult

        End If

    End Function


End Module
