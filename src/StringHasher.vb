''' <summary>
''' Computes a 32-bit FNV-1a hash over a string's UTF-16 code units, masking each multiply to 32
''' bits; Nothing returns the offset basis.
''' </summary>
Friend NotInheritable Class StringHasher

  Friend Shared Function ComputeHash(s As String) As UInteger
    Dim hashInteger As UInteger = 2166136261UI
    If s IsNot Nothing Then
      For loopIndex As Integer = 0 To s.Length - 1 Step 1
        hashInteger = CUInt(((CUInt(AscW(s.Chars(loopIndex))) Xor hashInteger) * 16777619UL) And &HFFFFFFFFUL)
      Next loopIndex
    End If
    Return hashInteger
  End Function

End Class
