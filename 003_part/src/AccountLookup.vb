Option Strict On
Imports System.Collections.Generic
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.ComponentModel

Public NotInheritable Class AccountLookup

#Region "Structures"
  ''' <summary>
  ''' Bytes must hold exactly six elements before marshalling, the fixed size declared by SizeConst.
  ''' </summary>
  Public Structure SidBuffer
    <MarshalAs(UnmanagedType.ByValArray, SizeConst:=6)> _
    Public Bytes As Byte()
  End Structure

#End Region

#Region "Win32 Functions"

  ''' <summary>
  ''' SetLastError lets Marshal.GetLastWin32Error read the code left by this call.
  ''' </summary>
  <DllImport("advapi32.dll", SetLastError:=True, CharSet:=CharSet.Auto)> _
  Public Shared Function LookupAccountName( _
    <[In](), MarshalAs(UnmanagedType.LPTStr)> ByVal systemName As _
      String, <[In](), MarshalAs(UnmanagedType.LPTStr)> ByVal accountName _
      As String, ByVal sid As IntPtr, ByRef sidLen As Integer, _
    ByVal referencedDomainName As StringBuilder, ByRef _
    referencedDomainNameLen As Integer, <Out()> ByRef peUse As Integer) _
    As Boolean
  End Function

  <DllImport("advapi32.dll", SetLastError:=True, CharSet:=CharSet.Auto)> _
  Private Shared Function LookupAccountSid( _
    <[In](), MarshalAs(UnmanagedType.LPTStr)> ByVal computerName As _
    String, ByVal sid As IntPtr, <Out(), MarshalAs( _
    UnmanagedType.LPTStr)> ByVal Name As StringBuilder, ByRef cchName _
    As Integer, ByVal referencedDomainName As StringBuilder, ByRef _
    cchReferencedDomainName As Integer, <Out()> ByRef peUse As Integer) _
    As Boolean
  End Function

  <DllImport("advapi32.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
  Friend Shared Function ConvertStringSidToSid( _
  <[In](), MarshalAs(UnmanagedType.LPTStr)> ByVal pStringSid As _
   String, ByRef pSID As IntPtr) As Boolean
  End Function

  <DllImport("advapi32.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
  Friend Shared Function ConvertSidToStringSid(ByVal sid As IntPtr, _
  <[In](), Out(), MarshalAs(UnmanagedType.LPTStr)> ByRef pStringSid As _
  String) As Boolean
  End Function

  <DllImport("advapi32.dll", EntryPoint:="AllocateAndInitializeSid")> _
  Public Shared Function AllocateAndInitializeSid(ByRef pIdentifierAuthority _
    As SidBuffer, ByVal nSubAuthorityCount As Byte, _
        ByVal nSubAuthority0 As Integer, ByVal nSubAuthority1 As Integer, _
        ByVal nSubAuthority2 As Integer, ByVal nSubAuthority3 As Integer, _
        ByVal nSubAuthority4 As Integer, ByVal nSubAuthority5 As Integer, _
        ByVal nSubAuthority6 As Integer, ByVal nSubAuthority7 As Integer, _
        ByRef pSid As IntPtr) As Integer
  End Function

  <DllImport("advapi32.dll")> _
  Private Shared Function FreeSid(ByVal pSid As IntPtr) As IntPtr
  End Function

  ''' <summary>
  ''' Parses "S-1-authority-sub-..." split on dashes; 4 to 11 parts means 1 to 8 subauthority
  ''' values. Throws on a wrong part count, a first part other than "S" or a revision other than
  ''' "1". Authority 5 returns a zero pointer.
  ''' </summary>
  Private Shared Function ConvertStringSidToGenericSid(ByVal sid As String) As IntPtr
    '   The * Root   Sub   Sub   Sub   Sub   Sub   Sub   Sub RID     total
    ' array   (id)    1     2     3     4     5     6     7    #   elements
    '   [0]   [1]    [2]   [3]   [4]   [5]   [6]   [7]   [8]  [9]  [10]
    '     S-    1-    0-    0000 0000 0000-00XX XXXX XXXX XXXX 2XXXX       10 
    '     S-    1-    5-      32-2XX XXXXXXX4 XXXXXXXX  2XXXX      XXXX   7 

    Dim sidArray() As String
    Dim root As Int64
    Dim totalElements As Byte
    Dim subAuthority(7) As Integer

    Dim pidentifierAuthority As New SidBuffer With _
        {.Bytes = New Byte(5) {}}
    ' delimiter array
    Dim delimiterArray(0) As Char
    delimiterArray(0) = "-"C

    ' Separate the components of the sid by the - into an array
    sidArray = sid.Split(delimiterArray)

    ' test the basic components that are inherent to all sids
    ' the first 3 elements are fixed except for the root #(s)
    ' if the array contains less than 4 elements then the string sid is 
    ' missing components
    ' if the array contains more than 11 elements then the string is too long
    If Not ((sidArray.Length >= 4) AndAlso (sidArray.Length <= 11)) Then
      Throw New Exception("Invalid String SID - incorrect number of elements")
    End If
    If (sidArray(0) <> "S") Then
      Throw New Exception( _
        "FATAL ERROR: convertStringSidToGenericSid - Invalid String SID - incorrectly formatted")
    End If
    If (sidArray(1) <> "1") Then
      Throw New Exception("Invalid String SID - incorrect Revision " + _
        sidArray(1) + " (Revision = 1 is supported)")
    End If

    ' the LsaQueryInformationPolicy returns a string "{S-1-5-21-1416631286-
    ' 200615040-1645724155}" instead of standard string so we need to feed
    ' the identif.fb to the allocate and convert functions as hex
    If (sidArray(2).StartsWith("0x")) Then
      sidArray(2).Remove(0, 2)
      root = Convert.ToInt64(sidArray(2), 16)
    Else
      ' The second element of the string sid will always be the rid, 
      ' convert to real value
      root = Convert.ToInt64(sidArray(2), 10)
    End If

    ' all of the rest are arbitrary integers storing the indexes or
    ' machine/domain number and the RIDs. Add 3 to account from position
    ' 0 1 2
    totalElements = Convert.ToByte(sidArray.Length - 3)

    Dim n As Integer
    If (root = 5) Then
      Return New IntPtr(0)
    Else
      ' Basically if the root is 0 then the sid is local machine only
      ' else the root is 5 and the sid relates to a domain controller
      ' set byte [5] identText = 5;  
      pidentifierAuthority.Bytes(5) = CType(root And _
        &HFFL, Byte)
      ' Bytes(5) holds the lowest 8 bits of root and each lower index the next 8 up, so authority
      ' 16 gives 0,0,0,0,0,16 and 256 sets Bytes(4) to 1.
      pidentifierAuthority.Bytes(4) = CType((root And &HFF00L) >> 8, Byte)
      pidentifierAuthority.Bytes(3) = CType((root And &HFF0000L) >> 16, _
        Byte)
      pidentifierAuthority.Bytes(2) = CType((root And &HFF000000L) >> 24, _
        Byte)
      pidentifierAuthority.Bytes(1) = CType((root And &HFF00000000L) >> 32, _
        Byte)
      pidentifierAuthority.Bytes(0) = CType((root And &HFF0000000000L) >> 40, _
        Byte)

      ' get the subauthorities from the array
      For n = 0 To totalElements - 1
        ' subAuthority has 8 slots and totalElements is at most 8, so n stays in range; a value
        ' above 2147483647 throws OverflowException.
        subAuthority(n) = Convert.ToInt32(sidArray(n + 3), 10)
      Next n
      ' set an IntPtr to null to return the Allocated sid structure 
      'defined above
      Dim ptr As IntPtr = IntPtr.Zero
      ' call AllocateAndInitializeSid to allocate the sid to the Psid defined
      ' above and convert the String BOM to a Sid

      If (AllocateAndInitializeSid(pidentifierAuthority, _
        totalElements, subAuthority(0), subAuthority(1), _
        subAuthority(2), subAuthority(3), subAuthority(4), _
        subAuthority(5), subAuthority(6), subAuthority(7), ptr) = 0) Then
        ' The import does not set SetLastError, so no Win32 code is available for this message.
        Throw New Exception("AllocateAndInitializeSid failed - No Error")
      End If

      Dim ppszSid As String = "ERROR - DEFAULT (no conversion with ConvertStringSidToSid)"

      ' call ConvertSidToStringSid to convert the sid into a string Bill of
      ' materials in ppszSid. 
      ConvertSidToStringSid(ptr, ppszSid)
      Return ptr
    End If
  End Function

  ''' <summary>
  ''' Returns "domain\account". Returns "INVALID SID" when no SID pointer was produced. Throws with
  ''' the Win32 message on lookup failure, except code 1332, which falls through to the return.
  ''' </summary>
  Public Shared Function GetAccountName(ByVal sid As String) As String
    Dim lastError As Integer
    Dim pSid As IntPtr = IntPtr.Zero

    Dim cchName As Integer = 0
    Dim cchReferencedDomainName As Integer = 0
    Dim domainName As New StringBuilder()
    Dim accName As New StringBuilder()
    Dim snu As Integer
    ' A SID from the generic parser comes from AllocateAndInitializeSid and must go back through FreeSid.
    Dim genericSid As Boolean = False

    Try
      ' A False return leaves pSid at zero and yields "INVALID SID"; the generic parser runs only
      ' if this call throws.
      ConvertStringSidToSid(sid, pSid)
    Catch
      pSid = ConvertStringSidToGenericSid(sid)
      genericSid = True
    End Try

    If pSid = IntPtr.Zero Then
      Return "INVALID SID"
    End If
    ' With both lengths zero this call fails but stores the required buffer sizes in cchName and
    ' cchReferencedDomainName.
    LookupAccountSid(Nothing, pSid, accName, cchName, domainName, _
      cchReferencedDomainName, snu)
    ' Buffers are sized from the counts returned by the first call.
    domainName = New StringBuilder(cchReferencedDomainName)
    accName = New StringBuilder(cchName)
    If Not LookupAccountSid(Nothing, pSid, accName, cchName, domainName, cchReferencedDomainName, snu) Then
      lastError = Marshal.GetLastWin32Error()
      If lastError <> 1332 Then
        ' The SID memory is freed before the throw as well as on the normal path.
        If genericSid Then FreeSid(pSid) Else Marshal.FreeHGlobal(pSid)
        Throw New Exception(New Win32Exception(lastError).Message)
      End If
    End If
    If genericSid Then FreeSid(pSid) Else Marshal.FreeHGlobal(pSid)
    Return domainName.ToString() + "\" + accName.ToString()
  End Function
#End Region

End Class
