' Stand-in for System.DirectoryServices.DirectoryEntry, the Windows account directory, which
' Mono cannot reach ("WinNT://domain/user" throws there). It answers the one property the program
' reads, objectSid, with a binary SID built from the operating-system account that runs the
' program (its uid and its name), so the licence's SID check keeps comparing the stored SID with
' the running account.
Namespace Global.System.DirectoryServices

    Public Class DirectoryEntry
        Implements IDisposable

        Private ReadOnly mProperties As New Dictionary(Of String, Object())

        Public Sub New(ByVal pPath As String)
            Dim lUser As String = pPath.Substring(pPath.LastIndexOf("/"c) + 1)
            mProperties("objectSid") = New Object() {AccountSid(lUser, CurrentUid())}
        End Sub

        Public ReadOnly Property Properties As Dictionary(Of String, Object())
            Get
                Return mProperties
            End Get
        End Property

        ''' <summary>
        ''' S-1-5-21-uid-namehash-rid: the part the program keeps (all but the last five characters,
        ''' "-1xxx") still holds the uid and the name.
        ''' </summary>
        Private Shared Function AccountSid(ByVal pUser As String, ByVal pUid As Long) As Byte()
            Dim lHash As Long = 0
            For Each c As Char In pUser
                lHash = (lHash * 31 + AscW(c)) Mod 2147483647L
            Next
            Dim lSubs() As Long = {21, pUid, lHash, 1000 + pUid Mod 9000}
            Dim lSid As New List(Of Byte) From {1, CByte(lSubs.Length), 0, 0, 0, 0, 0, 5}
            For Each lSub As Long In lSubs
                lSid.AddRange(BitConverter.GetBytes(CUInt(lSub)))
            Next
            Return lSid.ToArray()
        End Function

        Private Shared Function CurrentUid() As Long
            If IO.File.Exists("/proc/self/status") Then
                For Each lLine As String In IO.File.ReadAllLines("/proc/self/status")
                    If lLine.StartsWith("Uid:") Then Return CLng(lLine.Split(New Char() {ControlChars.Tab, " "c}, StringSplitOptions.RemoveEmptyEntries)(1))
                Next
            End If
            Return 0
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub

    End Class

End Namespace
