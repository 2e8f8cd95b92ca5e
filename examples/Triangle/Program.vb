''' <summary>
''' Projects the corners of a triangle onto a 640 by 480 viewport, then uploads them into a vertex buffer.
''' </summary>
Module Program

    ''' <summary>
    ''' Corners at z = 0 sit 7 units ahead of the eye (2 from world, 5 from the camera), so with
    ''' near 1 and far 100 each depth prints as 100/99 × 6/7 ≈ 0.8658.
    ''' </summary>
    Sub Main()
        Dim world, view, projection As D3DMATRIX
        D3DXMATH_MATRIX.D3DXMatrixTranslation(world, 0, 0, 2)
        D3DXMATH_MATRIX.D3DXMatrixLookAtLH(view, New D3DVECTOR With {.z = -5}, New D3DVECTOR, New D3DVECTOR With {.y = 1})
        D3DXMATH_MATRIX.D3DXMatrixPerspectiveFovLH(projection, Math.PI / 4, 640 / 480, 1, 100)
        Dim viewport As New D3DVIEWPORT8 With {.Width = 640, .Height = 480, .MaxZ = 1}

        Dim corners() As D3DVECTOR = {New D3DVECTOR With {.x = -1, .y = -1}, New D3DVECTOR With {.y = 1}, New D3DVECTOR With {.x = 1, .y = -1}}
        For Each corner As D3DVECTOR In corners
            Dim screen As D3DVECTOR
            D3DXMATH_VECTOR3.D3DXVec3Project(screen, corner, viewport, projection, view, world)
            Console.WriteLine("({0:F1}, {1:F1}, {2:F4})", screen.x, screen.y, screen.z)
        Next

        ' Three 12-byte vectors make the 36 bytes copied.
        Dim buffer As New Direct3DVertexBuffer8 With {.Length = 36, .Memory = Marshal.AllocHGlobal(36)}
        ' Pinning keeps the array's address fixed until Free, after the copy.
        Dim pinned As GCHandle = GCHandle.Alloc(corners, GCHandleType.Pinned)
        Console.WriteLine("SetData: {0}", D3DAUX.D3DVertexBuffer8SetData(buffer, 0, buffer.Length, 0, pinned.AddrOfPinnedObject()))
        pinned.Free()
    End Sub

End Module
