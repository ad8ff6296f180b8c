' Provides small string and comparison helpers. StrConcat joins mixed values into one string,
' turns literal backslash-n sequences into CRLF, and supports a "\x" suffix that switches that
' conversion off for the next argument; DBG writes the result to the console.
Imports System.Runtime.CompilerServices
Imports System.Text
Imports System.Text.RegularExpressions

Public Module modHelpers
   Private _LineFeedRegex As Regex = CreateUnescapeRegex("\\n")

   Public Function CreateUnescapeRegex(Pattern As String) As Regex
      ' The lookbehind allows a match only after the start of the text or a non-backslash
      ' character followed by an even number of backslashes. So in "a\nb" the \n is replaced,
      ' while in "a\\nb" the escaped backslash protects the n.
      Return New Regex("(?<=(^|[^\\])(\\\\)*)" & Pattern, RegexOptions.Compiled)
   End Function

   Public Function StrConcat(ParamArray Args As Object()) As String
      Dim StrArgs As String() = New String(Args.Length - 1) {}
      Dim Join As Boolean = True
      For i As Integer = 0 To Args.Length - 1
         If Args(i) Is Nothing Then
            StrArgs(i) = "NULL"
         Else
            If Join Then
               StrArgs(i) = _LineFeedRegex.Replace(Args(i).ToString(), vbCrLf)
            Else
               StrArgs(i) = Args(i).ToString()
               Join = True
            End If
            ' The trailing "\x" is cut off and the next non-null argument skips the CRLF
            ' conversion. Nothing arguments become "NULL" and do not reset Join.
            If StrArgs(i).EndsWith("\x") Then
               StrArgs(i) = StrArgs(i).Substring(0, StrArgs(i).Length - 2)
               Join = False
            End If
         End If
      Next
      Return String.Concat(StrArgs)
   End Function

   Public Sub DBG(ParamArray Args As Object())
      Console.WriteLine(StrConcat(Args))
   End Sub

   Public Function StrJoin(Args As Object(), Optional Separator As String = " ") As String
      Dim StrBuilder As New StringBuilder
      For Each Arg As Object In Args
         StrBuilder.Append(Arg).Append(Separator)
      Next
      ' This removes the separator added after the last item. An empty array gives a negative
      ' start index, and Remove throws.
      StrBuilder.Remove(StrBuilder.Length - Separator.Length, Separator.Length)
      Return StrBuilder.ToString
   End Function

   ''' <summary>
   ''' Returns True only when Dest actually changes; Object.Equals treats two Nothing values as
   ''' equal.
   ''' </summary>
   Public Function AssignSave(Of T)(ByRef Dest As T, Src As T) As Boolean
      If Object.Equals(Dest, Src) Then
         Return False
      Else
         Dest = Src
         Return True
      End If
   End Function

   Public Function IsBetween(Of T As IComparable)(Bord0 As T, ToTest As T, Bord1 As T, Optional AutoSort As Boolean = False) As Boolean
      If AutoSort Then
         Dim C0 = Bord0.CompareTo(ToTest)
         Dim C1 = ToTest.CompareTo(Bord1)
         ' With AutoSort the order of the borders does not matter. IsBetween(5, 3, 1, True) gives
         ' C0 > 0 and C1 > 0, so True; IsBetween(1, 5, 3, True) gives C0 < 0 and C1 > 0, so False.
         Return C0 = 0 OrElse C1 = 0 OrElse (C0 < 0) = (C1 < 0)
      Else
         Return (Bord0.CompareTo(ToTest) <= 0 AndAlso ToTest.CompareTo(Bord1) <= 0)
      End If
   End Function


End Module
