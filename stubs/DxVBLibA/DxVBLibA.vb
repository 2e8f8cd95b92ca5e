''' <summary>
''' Stand-in for the DxVBLibA type library of the DirectX 8 runtime for Visual Basic: only the types
''' that src/dx8vb.vb names, laid out as the native replacement of DX8VB.DLL in stubs/DX8VB reads them.
''' </summary>

Public Structure D3DMATRIX
    Public m11, m12, m13, m14 As Single
    Public m21, m22, m23, m24 As Single
    Public m31, m32, m33, m34 As Single
    Public m41, m42, m43, m44 As Single
End Structure

Public Structure D3DVECTOR
    Public x, y, z As Single
End Structure

Public Structure D3DVECTOR4
    Public x, y, z, w As Single
End Structure

Public Structure D3DQUATERNION
    Public x, y, z, w As Single
End Structure

Public Structure D3DPLANE
    Public a, b, c, d As Single
End Structure

Public Structure D3DVIEWPORT8
    Public X, Y, Width, Height As Integer
    Public MinZ, MaxZ As Single
End Structure

''' <summary>
''' Stand-in for the vertex buffer that a Direct3D device creates, which is not rebuilt here: only a
''' block of native memory and its length in bytes.
''' </summary>
Public Structure Direct3DVertexBuffer8
    Public Memory As IntPtr
    Public Length As Long
End Structure
