''' <summary>
''' Test helpers: V builds a vector; AssertNear compares every public field as Singles within
''' 0.0001.
''' </summary>
Module Near

    Function V(x As Single, y As Single, z As Single) As D3DVECTOR
        Return New D3DVECTOR With {.x = x, .y = y, .z = z}
    End Function

    Sub AssertNear(expected As Object, actual As Object)
        For Each field In expected.GetType().GetFields()
            Assert.Equal(CSng(field.GetValue(expected)), CSng(field.GetValue(actual)), 0.0001F)
        Next
    End Sub

End Module
