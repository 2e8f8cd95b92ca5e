''' <summary>
''' Checks the D3DX matrix builders by pushing points through each result with Moved and comparing
''' with AssertNear within 0.0001. Points are row vectors, so Multiply(m, a, b) applies a before b,
''' and the composite expectations rely on that order. Right-handed builders are compared with
''' left-handed ones by mirroring z.
''' </summary>
Public Class MatrixTests

    ''' <summary>
    ''' p * M, divided by w.
    ''' </summary>
    Private Shared Function Moved(p As D3DVECTOR, m As D3DMATRIX) As D3DVECTOR
        D3DXMATH_VECTOR3.D3DXVec3TransformCoord(Moved, p, m)
    End Function

    <Fact>
    Public Sub AlgebraMultipliesTransposesAndInverts()
        Dim s, t, m, inverse As D3DMATRIX, determinant As Single
        D3DXMatrixScaling(s, 2, 4, 0.5F)
        D3DXMatrixTranslation(t, 1, 2, 3)
        ' (1,1,2) scales to (2,4,1), then shifts to (3,6,4), so s acts before t.
        D3DXMatrixMultiply(m, s, t)
        AssertNear(V(3, 6, 4), Moved(V(1, 1, 2), m))
        Assert.Equal(4, D3DXMatrixfDeterminant(m))

        D3DXMatrixInverse(inverse, determinant, m)
        Assert.Equal(4, determinant)
        D3DXMatrixMultiply(m, m, inverse)
        Assert.Equal(1L, D3DXMatrixIsIdentity(m))

        ' Transposing moves the translation from the bottom row to the last column, so 3 lands in
        ' m34 and m43 is 0.
        D3DXMatrixTranspose(t, t)
        Assert.Equal(3, t.m34)
        Assert.Equal(0, t.m43)
    End Sub

    <Fact>
    Public Sub SingularInverseLeavesTheOutputAndIsIdentityIsZeroForOthers()
        ' determinant starts at 5 so its overwrite with 0 shows; inverse starts as identity and
        ' must stay so.
        Dim singular, inverse As D3DMATRIX, determinant As Single = 5
        D3DXMatrixScaling(singular, 1, 0, 1)
        D3DXMatrixIdentity(inverse)
        D3DXMatrixInverse(inverse, determinant, singular)
        Assert.Equal(0, determinant)
        Assert.Equal(1L, D3DXMatrixIsIdentity(inverse))
        Assert.Equal(0L, D3DXMatrixIsIdentity(singular))
    End Sub

    <Fact>
    Public Sub TransformsMovePoints()
        Dim m, expected As D3DMATRIX
        Dim quarterZ As New D3DQUATERNION With {.z = Math.Sin(Math.PI / 4), .w = Math.Cos(Math.PI / 4)}
        D3DXMatrixRotationZ(expected, Math.PI / 2)
        AssertNear(V(0, 1, 0), Moved(V(1, 0, 0), expected))
        ' The axis has length 2, yet the result matches RotationZ, so only its direction counts.
        D3DXMatrixRotationAxis(m, V(0, 0, 2), Math.PI / 2)
        AssertNear(expected, m)
        D3DXMatrixRotationQuaternion(m, quarterZ)
        AssertNear(expected, m)
        D3DXMatrixRotationX(m, Math.PI / 2)
        AssertNear(V(0, 0, 1), Moved(V(0, 1, 0), m))
        D3DXMatrixRotationY(m, Math.PI / 2)
        AssertNear(V(1, 0, 0), Moved(V(0, 0, 1), m))

        Dim yaw, pitch As D3DMATRIX
        D3DXMatrixRotationY(yaw, 0.3F)
        D3DXMatrixRotationX(pitch, 0.2F)
        D3DXMatrixRotationZ(expected, 0.1F)
        D3DXMatrixMultiply(expected, expected, pitch)
        D3DXMatrixMultiply(expected, expected, yaw)
        D3DXMatrixRotationYawPitchRoll(m, 0.3F, 0.2F, 0.1F)
        AssertNear(expected, m)

        ' Scaled by 2 along y about (1,0,0), turned a quarter about (1,0,0), moved by (0,0,5).
        D3DXMatrixTransformation(m, V(1, 0, 0), quarterZ, V(2, 1, 1), V(1, 0, 0), quarterZ, V(0, 0, 5))
        ' (1,1,0) is (0,1,0) from the centre; stretched to (0,2,0), turned to (-2,0,0), then the
        ' centre and (0,0,5) are added.
        AssertNear(V(-1, 0, 5), Moved(V(1, 1, 0), m))
        D3DXMatrixAffineTransformation(m, 2, V(1, 0, 0), quarterZ, V(0, 0, 5))
        ' Uniform scale 2 about the origin gives (2,2,0), that is (1,2,0) from the centre, turned
        ' to (-2,1,0), then shifted to (-1,1,5).
        AssertNear(V(-1, 1, 5), Moved(V(1, 1, 0), m))
    End Sub

    <Fact>
    Public Sub CamerasProjectPoints()
        Dim view, projection, m As D3DMATRIX
        D3DXMatrixLookAtLH(view, V(0, 0, -5), V(0, 0, 0), V(0, 1, 0))
        AssertNear(V(1, 2, 5), Moved(V(1, 2, 0), view))

        D3DXMatrixPerspectiveFovLH(projection, Math.PI / 2, 2, 1, 10)
        D3DXMatrixMultiply(m, view, projection)
        ' At view depth 5: x is 1 × 1/2 / 5 = 0.1, y is 2/5 = 0.4, z is 10/9 × 4/5 = 8/9.
        AssertNear(V(0.1F, 0.4F, 8 / 9.0F), Moved(V(1, 2, 0), m))
        ' Width 4 and height 2 at near 1 give the same scales as the 90° field at aspect 2.
        D3DXMatrixPerspectiveLH(m, 4, 2, 1, 10)
        AssertNear(projection, m)
        D3DXMatrixPerspectiveOffCenterLH(m, 0, 2, 0, 1, 1, 10)
        AssertNear(V(1, 1, 0), Moved(V(2, 1, 1), m))

        D3DXMatrixOrthoLH(m, 800, 600, 0, 10)
        AssertNear(V(1, -1, 0.5F), Moved(V(400, -300, 5), m))
        D3DXMatrixOrthoOffCenterLH(m, 0, 800, 0, 600, 0, 10)
        AssertNear(V(0, 0, 0.5F), Moved(V(400, 300, 5), m))
    End Sub

    ''' <summary>
    ''' (x, y, z) through the left-handed matrix lands where (x, y, -z) does through its right-handed twin.
    ''' </summary>
    Private Shared Sub AssertMirrored(lh As D3DMATRIX, rh As D3DMATRIX)
        AssertNear(Moved(V(0.5F, 0.25F, 2), lh), Moved(V(0.5F, 0.25F, -2), rh))
    End Sub

    <Fact>
    Public Sub RightHandedCamerasMirrorDepth()
        Dim lh, rh As D3DMATRIX
        D3DXMatrixLookAtRH(rh, V(0, 0, 5), V(0, 0, 0), V(0, 1, 0))
        AssertNear(V(1, 2, -5), Moved(V(1, 2, 0), rh))

        D3DXMatrixPerspectiveFovLH(lh, 1, 1.5F, 1, 10)
        D3DXMatrixPerspectiveFovRH(rh, 1, 1.5F, 1, 10)
        AssertMirrored(lh, rh)
        D3DXMatrixPerspectiveOffCenterLH(lh, 0, 2, -1, 3, 1, 10)
        D3DXMatrixPerspectiveOffCenterRH(rh, 0, 2, -1, 3, 1, 10)
        AssertMirrored(lh, rh)
        D3DXMatrixOrthoOffCenterLH(lh, 0, 2, -1, 3, 1, 10)
        D3DXMatrixOrthoOffCenterRH(rh, 0, 2, -1, 3, 1, 10)
        AssertMirrored(lh, rh)
    End Sub

    <Fact>
    Public Sub PlanesMirrorAndFlattenPoints()
        Dim m As D3DMATRIX
        D3DXMatrixReflect(m, New D3DPLANE With {.b = 2, .d = -2})
        ' The plane 2y - 2 = 0 is y = 1, so y 5 reflects to -3.
        AssertNear(V(3, -3, 0), Moved(V(3, 5, 0), m))

        Dim ground As New D3DPLANE With {.b = 3, .d = -3}
        D3DXMatrixShadow(m, New D3DVECTOR4 With {.y = 10, .w = 1}, ground)
        ' The ray from (0,10,0) through (1,5,0) meets y = 1 after 9/5 of that step, at x = 1.8.
        AssertNear(V(1.8F, 1, 0), Moved(V(1, 5, 0), m))
        D3DXMatrixShadow(m, New D3DVECTOR4 With {.x = 1, .y = -1}, ground)
        ' With w = 0 the light is a direction; the point slides 4 units along (1,-1,0) to reach y
        ' = 1.
        AssertNear(V(5, 1, 0), Moved(V(1, 5, 0), m))
    End Sub

End Class
