' Ordered list of NormalizedName entries over an ArrayList; the DefaultMember attribute makes Item
' the default indexer, and enumeration yields the stored entries as Object.
Option Strict On
Imports System.Collections.Generic
Imports System.Reflection

''' <summary>
''' Class of keys
''' </summary>
<DefaultMember("Item")> _
Public NotInheritable Class EntryList
  Implements System.Collections.IEnumerable
  Private _list As New ArrayList(16)

  ''' <summary>
  ''' Get an enumerator
  ''' </summary>
  ''' <returns>An ArrayList enumerator</returns>
  Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
    Return _list.GetEnumerator()
  End Function

  Public ReadOnly Property Item(ByVal index As Integer) As NormalizedName
    Get
      ' An index outside zero to Count minus one makes the ArrayList throw
      ' ArgumentOutOfRangeException.
      Return CType(_list(index), NormalizedName)
    End Get
  End Property

  Public Sub Add(ByVal name As NormalizedName)
    _list.Add(name)
  End Sub

  Public ReadOnly Property Count() As Integer
    Get
      Return _list.Count
    End Get
  End Property

End Class
