''' <summary>
''' Checks the D3DX vector functions against hand-worked values with AssertNear: per-component
''' arithmetic, curve weights, how Transform, TransformCoord and TransformNormal differ, and a
''' viewport round trip.
''' </summary>
Public Class VectorTests

    <Fact>
    Public Sub ArithmeticWorksPerComponent()
        Dim a As D3DVECTOR = V(1, 2, 3), b As D3DVECTOR = V(4, -5, 6), r As D3DVECTOR
        D3DXVec3Add(r, a, b)
        AssertNear(V(5, -3, 9), r)
        D3DXVec3Subtract(r, a, b)
        AssertNear(V(-3, 7, -3), r)
        D3DXVec3Scale(r, a, 2)
        AssertNear(V(2, 4, 6), r)
        Assert.Equal(12, D3DXVec3Dot(a, b))
        D3DXVec3Cross(r, a, b)
        ' a × b = (2·6 − 3·(−5), 3·4 − 1·6, 1·(−5) − 2·4) = (27, 6, −13).
        AssertNear(V(27, 6, -13), r)
        D3DXVec3Maximize(r, a, b)
        AssertNear(V(4, 2, 6), r)
        D3DXVec3Minimize(r, a, b)
        AssertNear(V(1, -5, 3), r)

        r = V(0, 3, 4)
        Assert.Equal(5, D3DXVec3Length(r))
        Assert.Equal(25, D3DXVec3LengthSq(r))
        D3DXVec3Normalize(r, r)
        AssertNear(V(0, 0.6F, 0.8F), r)
    End Sub

    <Fact>
    Public Sub CurvesFollowTheirWeights()
        Dim p0 As D3DVECTOR = V(0, 0, 0), p1 As D3DVECTOR = V(10, 0, 0), p2 As D3DVECTOR = V(0, 10, 0), p3 As D3DVECTOR = V(0, 0, 10), r As D3DVECTOR
        D3DXVec3Lerp(r, p0, p1, 0.25F)
        AssertNear(V(2.5F, 0, 0), r)
        D3DXVec3BaryCentric(r, p1, p2, p3, 0.5F, 0.25F)
        AssertNear(V(2.5F, 5, 2.5F), r)

        ' At s = 0.5 the four points weigh −1/16, 9/16, 9/16, −1/16, so x and y are 10 × 9/16 =
        ' 5.625.
        D3DXVec3CatmullRom(r, p0, p1, p2, p3, 0.5F)
        AssertNear(V(5.625F, 5.625F, -0.625F), r)

        ' Hermite weights at 0.5 are 1/2, 1/8, 1/2, −1/8 for p1, tangent p2, p3, tangent p1, so x
        ' is 5 − 1.25.
        D3DXVec3Hermite(r, p1, p2, p3, p1, 0.5F)
        AssertNear(V(3.75F, 1.25F, 5), r)
    End Sub

    <Fact>
    Public Sub TransformDividesOnlyInTransformCoordAndNormalsIgnoreTranslation()
        Dim m As D3DMATRIX, r As D3DVECTOR, r4 As D3DVECTOR4
        D3DXMatrixTranslation(m, 5, 0, 0)
        D3DXVec3TransformCoord(r, V(0, 1, 0), m)
        AssertNear(V(5, 1, 0), r)
        D3DXVec3TransformNormal(r, V(0, 1, 0), m)
        AssertNear(V(0, 1, 0), r)

        m.m44 = 2
        D3DXVec3Transform(r4, V(0, 1, 0), m)
        AssertNear(New D3DVECTOR4 With {.x = 5, .y = 1, .w = 2}, r4)
        D3DXVec3TransformCoord(r, V(0, 1, 0), m)
        ' w = 2 from m44 halves every coordinate: (5,1,0) becomes (2.5,0.5,0).
        AssertNear(V(2.5F, 0.5F, 0), r)
    End Sub

    <Fact>
    Public Sub ProjectMapsToTheViewportAndUnprojectGoesBack()
        Dim world, view, projection As D3DMATRIX, screen, back As D3DVECTOR
        Dim viewport As New D3DVIEWPORT8 With {.X = 10, .Y = 20, .Width = 640, .Height = 480, .MinZ = 0.5F, .MaxZ = 1}
        D3DXMatrixRotationY(world, 0.5F)
        D3DXMatrixLookAtLH(view, V(0, 0, -5), V(0, 0, 0), V(0, 1, 0))
        D3DXMatrixPerspectiveFovLH(projection, Math.PI / 2, 1, 1, 10)

        D3DXVec3Project(screen, V(0, 0, 0), viewport, projection, view, world)
        ' The rotation leaves the origin in place, 5 ahead of the eye: screen centre 10 + 320, 20
        ' + 240, and depth MinZ plus half of 8/9.
        AssertNear(V(330, 260, 0.5F + 0.5F * 8 / 9), screen)

        D3DXVec3Project(screen, V(1, 2, 3), viewport, projection, view, world)
        D3DXVec3Unproject(back, screen, viewport, projection, view, world)
        AssertNear(V(1, 2, 3), back)
    End Sub

End Class
