Imports System.Net

Public Class SelfUpdate
    Const _updateWebLocation As String = "http://www.livemap-updates.example/evo/livemap/VersionInfo.txt"


   ''' <summary>
   ''' Any failure returns False, so a failed check looks the same as no update.
   ''' </summary>
   Public Function updateExists(ByVal VersionInfo As String) As Boolean

      Try
         Dim req As HttpWebRequest = HttpWebRequest.Create(_updateWebLocation)
         Dim resp As HttpWebResponse = req.GetResponse

         Dim te As IO.StreamReader

         te = New IO.StreamReader(resp.GetResponseStream)

         Dim webString As String = te.ReadLine
         resp.Close()

         ' Only the first line counts, and the text before the first | is compared with
         ' VersionInfo as version numbers, so "1.10" is above "1.9".
         Dim webInfoArray() As String = Split(webString, "|")

         'check if the version is greater than current
         If (New Version(webInfoArray(0)) > New Version(VersionInfo)) Then
            Return True
         Else
            Return False
         End If
      Catch ex As Exception
         Return False
      End Try
   End Function
End Class
