' Exposes native DirectX 8 helper routines from DX8VB.DLL to .NET code as Declare methods, grouped
' by the kind of value they work on: vertex buffer data, 4x4 matrices and 3D vectors. Every
' parameter is passed ByRef, so the native side receives the address of each caller variable,
' including scalars. Each Sub writes its result into its first argument in place instead of
' returning a new structure. The matrix builders and vector routines fit the usual D3DX pipeline:
' build world, view and projection matrices, multiply them, then transform or project vectors with
' the result. No fields exist, so each call stands on its own.
Option Strict Off
Option Explicit On
''' <summary>
''' Declare statements inside a class are implicitly Shared, so callers write
''' D3DAUX.D3DVertexBuffer8SetData without creating an instance.
''' </summary>
Public Class D3DAUX

    ''' <summary>
    ''' With no Alias, the entry point looked up in DX8VB.DLL is the declared name itself. Offset
    ''' and Size select the part of the vertex buffer that is written from Data, and the Long result
    ''' is the call's status code.
    ''' </summary>
    Public Declare Unicode Function D3DVertexBuffer8SetData Lib "DX8VB.DLL" (ByRef VBuffer As DxVBLibA.Direct3DVertexBuffer8, ByRef Offset As Long, ByRef Size As Long, ByRef Flags As Long, ByRef Data As IntPtr) As Long

End Class

Public Class D3DCOLORAUX
End Class
Public Class D3DNONSUPPORTED_VB
End Class

Public Class D3DXMATH_COLOR
End Class
''' <summary>
''' Each Alias maps the .NET name onto a VB_-prefixed export. A method here can be renamed only if
''' its Alias string is kept exactly as it is.
''' </summary>
Public Class D3DXMATH_MATRIX

    ''' <summary>
    ''' Builds scaling, then rotation by QRotation about VRotationCenter, then translation; Scaling
    ''' is one uniform factor applied to all three axes.
    ''' </summary>
    Public Declare Unicode Sub D3DXMatrixAffineTransformation Lib "DX8VB.DLL" Alias "VB_D3DXMatrixAffineTransformation" (ByRef MOut As DxVBLibA.D3DMATRIX, ByRef Scaling As Single, ByRef VRotationCenter As DxVBLibA.D3DVECTOR, ByRef QRotation As DxVBLibA.D3DQUATERNION, ByRef VTranslation As DxVBLibA.D3DVECTOR)
    Public Declare Unicode Function D3DXMatrixfDeterminant Lib "DX8VB.DLL" Alias "VB_D3DXMatrixfDeterminant" (ByRef M As DxVBLibA.D3DMATRIX) As Single
    Public Declare Unicode Sub D3DXMatrixIdentity Lib "DX8VB.DLL" Alias "VB_D3DXMatrixIdentity" (ByRef MOut As DxVBLibA.D3DMATRIX)
    ''' <summary>
    ''' Determinant receives the determinant of M as a by-product. A matrix whose determinant is 0
    ''' has no inverse, so MOut is meaningful only when it is nonzero.
    ''' </summary>
    Public Declare Unicode Sub D3DXMatrixInverse Lib "DX8VB.DLL" Alias "VB_D3DXMatrixInverse" (ByRef MOut As DxVBLibA.D3DMATRIX, ByRef Determinant As Single, ByRef M As DxVBLibA.D3DMATRIX)
    ''' <summary>
    ''' The result is a Long flag, nonzero for an identity matrix, so compare it against 0 rather
    ''' than against True, which is -1 in VB.
    ''' </summary>
    Public Declare Unicode Function D3DXMatrixIsIdentity Lib "DX8VB.DLL" Alias "VB_D3DXMatrixIsIdentity" (ByRef M As DxVBLibA.D3DMATRIX) As Long
    ''' <summary>
    ''' LH and RH build the same view for left-handed or right-handed coordinates, and the view must
    ''' use the same handedness as the projection matrix it is paired with.
    ''' </summary>
    Public Declare Unicode Sub D3DXMatrixLookAtLH Lib "DX8VB.DLL" Alias "VB_D3DXMatrixLookAtLH" (ByRef MOut As DxVBLibA.D3DMATRIX, ByRef VEye As DxVBLibA.D3DVECTOR, ByRef VAt As DxVBLibA.D3DVECTOR, ByRef VUp As DxVBLibA.D3DVECTOR)
    Public Declare Unicode Sub D3DXMatrixLookAtRH Lib "DX8VB.DLL" Alias "VB_D3DXMatrixLookAtRH" (ByRef MOut As DxVBLibA.D3DMATRIX, ByRef VEye As DxVBLibA.D3DVECTOR, ByRef VAt As DxVBLibA.D3DVECTOR, ByRef VUp As DxVBLibA.D3DVECTOR)
    ''' <summary>
    ''' D3DX uses row vectors, so MOut = M1 * M2 applies M1 first; for world then view, pass the
    ''' world matrix as M1.
    ''' </summary>
    Public Declare Unicode Sub D3DXMatrixMultiply Lib "DX8VB.DLL" Alias "VB_D3DXMatrixMultiply" (ByRef MOut As DxVBLibA.D3DMATRIX, ByRef M1 As DxVBLibA.D3DMATRIX, ByRef M2 As DxVBLibA.D3DMATRIX)
    ''' <summary>
    ''' w and h are the size of a view volume centred on the view axis, and zn and zf are the near
    ''' and far planes; for example w=800 maps x from -400..400 onto -1..1.
    ''' </summary>
    Public Declare Unicode Sub D3DXMatrixOrthoLH Lib "DX8VB.DLL" Alias "VB_D3DXMatrixOrthoLH" (ByRef MOut As DxVBLibA.D3DMATRIX, ByRef w As Single, ByRef h As Single, ByRef zn As Single, ByRef zf As Single)
    ''' <summary>
    ''' Off-centre variants take explicit left, right, bottom and top edges instead of a centred
    ''' width and height, e.g. l=0, r=800, b=600, t=0 for pixel coordinates with y pointing down.
    ''' </summary>
    Public Declare Unicode Sub D3DXMatrixOrthoOffCenterLH Lib "DX8VB.DLL" Alias "VB_D3DXMatrixOrthoOffCenterLH" (ByRef MOut As DxVBLibA.D3DMATRIX, ByRef l As Single, ByRef r As Single, ByRef b As Single, ByRef t As Single, ByRef zn As Single, ByRef zf As Single)
    Public Declare Unicode Sub D3DXMatrixOrthoOffCenterRH Lib "DX8VB.DLL" Alias "VB_D3DXMatrixOrthoOffCenterRH" (ByRef MOut As DxVBLibA.D3DMATRIX, ByRef l As Single, ByRef r As Single, ByRef b As Single, ByRef t As Single, ByRef zn As Single, ByRef zf As Single)
    Public Declare Unicode Sub D3DXMatrixOrthoRH Lib "DX8VB.DLL" Alias "VB_D3DXMatrixOrthoRH" (ByRef MOut As DxVBLibA.D3DMATRIX, ByRef w As Single, ByRef h As Single, ByRef zn As Single, ByRef zf As Single)
    ''' <summary>
    ''' fovy is the vertical field of view in radians, and aspect is width divided by height, so an
    ''' 800x600 view gives 1.333.
    ''' </summary>
    Public Declare Unicode Sub D3DXMatrixPerspectiveFovLH Lib "DX8VB.DLL" Alias "VB_D3DXMatrixPerspectiveFovLH" (ByRef MOut As DxVBLibA.D3DMATRIX, ByRef fovy As Single, ByRef aspect As Single, ByRef zn As Single, ByRef zf As Single)
    Public Declare Unicode Sub D3DXMatrixPerspectiveFovRH Lib "DX8VB.DLL" Alias "VB_D3DXMatrixPerspectiveFovRH" (ByRef MOut As DxVBLibA.D3DMATRIX, ByRef fovy As Single, ByRef aspect As Single, ByRef zn As Single, ByRef zf As Single)
    Public Declare Unicode Sub D3DXMatrixPerspectiveLH Lib "DX8VB.DLL" Alias "VB_D3DXMatrixPerspectiveLH" (ByRef MOut As DxVBLibA.D3DMATRIX, ByRef w As Single, ByRef h As Single, ByRef zn As Single, ByRef zf As Single)
    Public Declare Unicode Sub D3DXMatrixPerspectiveOffCenterLH Lib "DX8VB.DLL" Alias "VB_D3DXMatrixPerspectiveOffCenterLH" (ByRef MOut As DxVBLibA.D3DMATRIX, ByRef l As Single, ByRef r As Single, ByRef b As Single, ByRef t As Single, ByRef zn As Single, ByRef zf As Single)
    Public Declare Unicode Sub D3DXMatrixPerspectiveOffCenterRH Lib "DX8VB.DLL" Alias "VB_D3DXMatrixPerspectiveOffCenterRH" (ByRef MOut As DxVBLibA.D3DMATRIX, ByRef l As Single, ByRef r As Single, ByRef b As Single, ByRef t As Single, ByRef zn As Single, ByRef zf As Single)
    Public Declare Unicode Sub D3DXMatrixPerspectiveRH Lib "DX8VB.DLL" Alias "VB_D3DXMatrixPerspectiveRH" (ByRef MOut As DxVBLibA.D3DMATRIX, ByRef w As Single, ByRef h As Single, ByRef zn As Single, ByRef zf As Single)
    Public Declare Unicode Sub D3DXMatrixReflect Lib "DX8VB.DLL" Alias "VB_D3DXMatrixReflect" (ByRef MOut As DxVBLibA.D3DMATRIX, ByRef Plane As DxVBLibA.D3DPLANE)
    Public Declare Unicode Sub D3DXMatrixRotationAxis Lib "DX8VB.DLL" Alias "VB_D3DXMatrixRotationAxis" (ByRef MOut As DxVBLibA.D3DMATRIX, ByRef VAxis As DxVBLibA.D3DVECTOR, ByRef angle As Single)
    Public Declare Unicode Sub D3DXMatrixRotationQuaternion Lib "DX8VB.DLL" Alias "VB_D3DXMatrixRotationQuaternion" (ByRef MOut As DxVBLibA.D3DMATRIX, ByRef Q As DxVBLibA.D3DQUATERNION)
    ''' <summary>
    ''' Angles are in radians, so a quarter turn is about 1.5708.
    ''' </summary>
    Public Declare Unicode Sub D3DXMatrixRotationX Lib "DX8VB.DLL" Alias "VB_D3DXMatrixRotationX" (ByRef MOut As DxVBLibA.D3DMATRIX, ByRef angle As Single)
    Public Declare Unicode Sub D3DXMatrixRotationY Lib "DX8VB.DLL" Alias "VB_D3DXMatrixRotationY" (ByRef MOut As DxVBLibA.D3DMATRIX, ByRef angle As Single)
    ''' <summary>
    ''' Applies roll about z, then pitch about x, then yaw about y.
    ''' </summary>
    Public Declare Unicode Sub D3DXMatrixRotationYawPitchRoll Lib "DX8VB.DLL" Alias "VB_D3DXMatrixRotationYawPitchRoll" (ByRef MOut As DxVBLibA.D3DMATRIX, ByRef yaw As Single, ByRef pitch As Single, ByRef roll As Single)
    Public Declare Unicode Sub D3DXMatrixRotationZ Lib "DX8VB.DLL" Alias "VB_D3DXMatrixRotationZ" (ByRef MOut As DxVBLibA.D3DMATRIX, ByRef angle As Single)
    ''' <summary>
    ''' Scaling(2,1,1) doubles x and leaves y and z unchanged.
    ''' </summary>
    Public Declare Unicode Sub D3DXMatrixScaling Lib "DX8VB.DLL" Alias "VB_D3DXMatrixScaling" (ByRef MOut As DxVBLibA.D3DMATRIX, ByRef x As Single, ByRef y As Single, ByRef z As Single)
    ''' <summary>
    ''' A VLight with w=0 is treated as a directional light and one with w=1 as a point light.
    ''' </summary>
    Public Declare Unicode Sub D3DXMatrixShadow Lib "DX8VB.DLL" Alias "VB_D3DXMatrixShadow" (ByRef Out As DxVBLibA.D3DMATRIX, ByRef VLight As DxVBLibA.D3DVECTOR4, ByRef Plane As DxVBLibA.D3DPLANE)
    ''' <summary>
    ''' Composes scaling about VScaleCenter, oriented by QScaleRotation, then rotation QRotation
    ''' about VRotationCenter, then translation by VTranslation.
    ''' </summary>
    Public Declare Unicode Sub D3DXMatrixTransformation Lib "DX8VB.DLL" Alias "VB_D3DXMatrixTransformation" (ByRef MOut As DxVBLibA.D3DMATRIX, ByRef VScaleCenter As DxVBLibA.D3DVECTOR, ByRef QScaleRotation As DxVBLibA.D3DQUATERNION, ByRef VScale As DxVBLibA.D3DVECTOR, ByRef VRotationCenter As DxVBLibA.D3DVECTOR, ByRef QRotation As DxVBLibA.D3DQUATERNION, ByRef VTranslation As DxVBLibA.D3DVECTOR)
    ''' <summary>
    ''' Translation(5,0,0) moves the point (1,2,3) to (6,2,3).
    ''' </summary>
    Public Declare Unicode Sub D3DXMatrixTranslation Lib "DX8VB.DLL" Alias "VB_D3DXMatrixTranslation" (ByRef MOut As DxVBLibA.D3DMATRIX, ByRef x As Single, ByRef y As Single, ByRef z As Single)
    ''' <summary>
    ''' Transpose swaps rows and columns; for a pure rotation matrix this equals the inverse and
    ''' skips the determinant work.
    ''' </summary>
    Public Declare Unicode Sub D3DXMatrixTranspose Lib "DX8VB.DLL" Alias "VB_D3DXMatrixTranspose" (ByRef MOut As DxVBLibA.D3DMATRIX, ByRef M As DxVBLibA.D3DMATRIX)

End Class

Public Class D3DXMATH_PLANE

End Class

Public Class D3DXMATH_QUATERNION

End Class

Public Class D3DXMATH_VECTOR2

End Class

Public Class D3DXMATH_VECTOR3

    ''' <summary>
    ''' Add((1,2,3),(4,5,6)) gives (5,7,9), component by component.
    ''' </summary>
    Public Declare Unicode Sub D3DXVec3Add Lib "DX8VB.DLL" Alias "VB_D3DXVec3Add" (ByRef VOut As DxVBLibA.D3DVECTOR, ByRef V1 As DxVBLibA.D3DVECTOR, ByRef V2 As DxVBLibA.D3DVECTOR)
    ''' <summary>
    ''' VOut = V1 + f*(V2-V1) + g*(V3-V1); f=1, g=0 returns V2, and f=g=0 returns V1.
    ''' </summary>
    Public Declare Unicode Sub D3DXVec3BaryCentric Lib "DX8VB.DLL" Alias "VB_D3DXVec3BaryCentric" (ByRef VOut As DxVBLibA.D3DVECTOR, ByRef V1 As DxVBLibA.D3DVECTOR, ByRef V2 As DxVBLibA.D3DVECTOR, ByRef V3 As DxVBLibA.D3DVECTOR, ByRef f As Single, ByRef g As Single)
    ''' <summary>
    ''' Interpolates from V1 at s=0 to V2 at s=1, with V0 and V3 only shaping the curve.
    ''' </summary>
    Public Declare Unicode Sub D3DXVec3CatmullRom Lib "DX8VB.DLL" Alias "VB_D3DXVec3CatmullRom" (ByRef VOut As DxVBLibA.D3DVECTOR, ByRef V0 As DxVBLibA.D3DVECTOR, ByRef V1 As DxVBLibA.D3DVECTOR, ByRef V2 As DxVBLibA.D3DVECTOR, ByRef V3 As DxVBLibA.D3DVECTOR, ByRef s As Single)
    Public Declare Unicode Sub D3DXVec3Cross Lib "DX8VB.DLL" Alias "VB_D3DXVec3Cross" (ByRef VOut As DxVBLibA.D3DVECTOR, ByRef V1 As DxVBLibA.D3DVECTOR, ByRef V2 As DxVBLibA.D3DVECTOR)
    ''' <summary>
    ''' Dot((1,0,0),(0,1,0)) is 0, while Cross of the same pair gives (0,0,1).
    ''' </summary>
    Public Declare Unicode Function D3DXVec3Dot Lib "DX8VB.DLL" Alias "VB_D3DXVec3Dot" (ByRef V1 As DxVBLibA.D3DVECTOR, ByRef V2 As DxVBLibA.D3DVECTOR) As Single
    Public Declare Unicode Sub D3DXVec3Hermite Lib "DX8VB.DLL" Alias "VB_D3DXVec3Hermite" (ByRef VOut As DxVBLibA.D3DVECTOR, ByRef V1 As DxVBLibA.D3DVECTOR, ByRef T1 As DxVBLibA.D3DVECTOR, ByRef V2 As DxVBLibA.D3DVECTOR, ByRef T2 As DxVBLibA.D3DVECTOR, ByRef s As Single)
    ''' <summary>
    ''' The length of (3,4,0) is 5, while LengthSq returns 25 without a square root, which is enough
    ''' for comparing distances.
    ''' </summary>
    Public Declare Unicode Function D3DXVec3Length Lib "DX8VB.DLL" Alias "VB_D3DXVec3Length" (ByRef v As DxVBLibA.D3DVECTOR) As Single
    Public Declare Unicode Function D3DXVec3LengthSq Lib "DX8VB.DLL" Alias "VB_D3DXVec3LengthSq" (ByRef v As DxVBLibA.D3DVECTOR) As Single
    ''' <summary>
    ''' VOut = V1 + s*(V2-V1); V1=(0,0,0), V2=(10,0,0) and s=0.25 yield (2.5,0,0), and s outside
    ''' 0..1 extrapolates.
    ''' </summary>
    Public Declare Unicode Sub D3DXVec3Lerp Lib "DX8VB.DLL" Alias "VB_D3DXVec3Lerp" (ByRef VOut As DxVBLibA.D3DVECTOR, ByRef V1 As DxVBLibA.D3DVECTOR, ByRef V2 As DxVBLibA.D3DVECTOR, ByRef s As Single)
    ''' <summary>
    ''' Takes the larger value on each axis: (1,5,2) and (3,0,4) give (3,5,4), while Minimize gives
    ''' (1,0,2), so together they grow a bounding box.
    ''' </summary>
    Public Declare Unicode Sub D3DXVec3Maximize Lib "DX8VB.DLL" Alias "VB_D3DXVec3Maximize" (ByRef VOut As DxVBLibA.D3DVECTOR, ByRef V1 As DxVBLibA.D3DVECTOR, ByRef V2 As DxVBLibA.D3DVECTOR)
    Public Declare Unicode Sub D3DXVec3Minimize Lib "DX8VB.DLL" Alias "VB_D3DXVec3Minimize" (ByRef VOut As DxVBLibA.D3DVECTOR, ByRef V1 As DxVBLibA.D3DVECTOR, ByRef V2 As DxVBLibA.D3DVECTOR)
    Public Declare Unicode Sub D3DXVec3Normalize Lib "DX8VB.DLL" Alias "VB_D3DXVec3Normalize" (ByRef VOut As DxVBLibA.D3DVECTOR, ByRef v As DxVBLibA.D3DVECTOR)
    ''' <summary>
    ''' Runs V through World, View and Projection, then the viewport mapping, giving x and y in
    ''' viewport pixels and depth in z.
    ''' </summary>
    Public Declare Unicode Sub D3DXVec3Project Lib "DX8VB.DLL" Alias "VB_D3DXVec3Project" (ByRef VOut As DxVBLibA.D3DVECTOR, ByRef V As DxVBLibA.D3DVECTOR, ByRef Viewport As DxVBLibA.D3DVIEWPORT8, ByRef Projection As DxVBLibA.D3DMATRIX, ByRef View As DxVBLibA.D3DMATRIX, ByRef World As DxVBLibA.D3DMATRIX)
    Public Declare Unicode Sub D3DXVec3Scale Lib "DX8VB.DLL" Alias "VB_D3DXVec3Scale" (ByRef VOut As DxVBLibA.D3DVECTOR, ByRef V1 As DxVBLibA.D3DVECTOR, ByRef s As Single)
    Public Declare Unicode Sub D3DXVec3Subtract Lib "DX8VB.DLL" Alias "VB_D3DXVec3Subtract" (ByRef VOut As DxVBLibA.D3DVECTOR, ByRef V1 As DxVBLibA.D3DVECTOR, ByRef V2 As DxVBLibA.D3DVECTOR)
    ''' <summary>
    ''' Returns the full four-component result of (x,y,z,1)*M without dividing by w.
    ''' </summary>
    Public Declare Unicode Sub D3DXVec3Transform Lib "DX8VB.DLL" Alias "VB_D3DXVec3Transform" (ByRef VOut As DxVBLibA.D3DVECTOR4, ByRef V1 As DxVBLibA.D3DVECTOR, ByRef M As DxVBLibA.D3DMATRIX)
    ''' <summary>
    ''' Divides the result by its w, which positions need after a projection matrix.
    ''' </summary>
    Public Declare Unicode Sub D3DXVec3TransformCoord Lib "DX8VB.DLL" Alias "VB_D3DXVec3TransformCoord" (ByRef VOut As DxVBLibA.D3DVECTOR, ByRef V1 As DxVBLibA.D3DVECTOR, ByRef M As DxVBLibA.D3DMATRIX)
    ''' <summary>
    ''' Treats V1 as a direction with w=0, so translation is ignored: (1,0,0) under
    ''' Translation(5,0,0) stays (1,0,0).
    ''' </summary>
    Public Declare Unicode Sub D3DXVec3TransformNormal Lib "DX8VB.DLL" Alias "VB_D3DXVec3TransformNormal" (ByRef VOut As DxVBLibA.D3DVECTOR, ByRef V1 As DxVBLibA.D3DVECTOR, ByRef M As DxVBLibA.D3DMATRIX)
    ''' <summary>
    ''' Reverses Project: one pixel unprojected with z=0 and z=1 gives points on the near and far
    ''' planes, and their difference is a picking ray through that pixel.
    ''' </summary>
    Public Declare Unicode Sub D3DXVec3Unproject Lib "DX8VB.DLL" Alias "VB_D3DXVec3Unproject" (ByRef VOut As DxVBLibA.D3DVECTOR, ByRef V As DxVBLibA.D3DVECTOR, ByRef Viewport As DxVBLibA.D3DVIEWPORT8, ByRef Projection As DxVBLibA.D3DMATRIX, ByRef View As DxVBLibA.D3DMATRIX, ByRef World As DxVBLibA.D3DMATRIX)

End Class

Public Class D3DXMATH_VECTOR4

End Class

Public Class DPLAYBUFFER_HELPER

End Class
