/*
 * Native replacement of DX8VB.DLL, the DirectX 8 runtime for Visual Basic, for the Declares in
 * src/dx8vb.vb. Every argument arrives ByRef, as a pointer; a Visual Basic Long is an int64_t.
 * The output may be the same variable as an input, so each result is built before it is written.
 */
#include <math.h>
#include <stdint.h>
#include <string.h>

typedef struct { float m[4][4]; } M;
typedef struct { float x, y, z; } V3;
typedef struct { float x, y, z, w; } V4;
typedef struct { int32_t X, Y, Width, Height; float MinZ, MaxZ; } VIEWPORT;
typedef struct { unsigned char *Memory; int64_t Length; } VERTEXBUFFER;

/* D3DERR_INVALIDCALL, sign-extended as Visual Basic's literal &H8876086C is. */
#define D3DERR_INVALIDCALL ((int64_t)(int32_t)0x8876086C)

int64_t D3DVertexBuffer8SetData(VERTEXBUFFER *vb, int64_t *offset, int64_t *size, int64_t *flags, void **data)
{
    if (*offset < 0 || *size < 0 || *offset + *size > vb->Length) return D3DERR_INVALIDCALL;
    memcpy(vb->Memory + *offset, *data, (size_t)*size);
    return 0;
}

/* Vector helpers, by value, so that an output may be an input. */

static V3 sub(V3 a, V3 b) { return (V3){ a.x - b.x, a.y - b.y, a.z - b.z }; }
static V3 cross(V3 a, V3 b) { return (V3){ a.y * b.z - a.z * b.y, a.z * b.x - a.x * b.z, a.x * b.y - a.y * b.x }; }
static float dot(V3 a, V3 b) { return a.x * b.x + a.y * b.y + a.z * b.z; }
static V3 lin(V3 a, float s, V3 b, float t) { return (V3){ a.x * s + b.x * t, a.y * s + b.y * t, a.z * s + b.z * t }; }
static V3 normalize(V3 a) { return lin(a, 1 / sqrtf(dot(a, a)), a, 0); }

/* Matrices */

static void mul(M *o, const M *a, const M *b)
{
    M r;
    for (int i = 0; i < 4; i++)
        for (int j = 0; j < 4; j++)
            r.m[i][j] = a->m[i][0] * b->m[0][j] + a->m[i][1] * b->m[1][j] + a->m[i][2] * b->m[2][j] + a->m[i][3] * b->m[3][j];
    *o = r;
}

/* The cofactor of row r, column c. */
static float cof(const M *a, int r, int c)
{
    float s[9];
    int n = 0;
    for (int i = 0; i < 4; i++)
        for (int j = 0; j < 4; j++)
            if (i != r && j != c) s[n++] = a->m[i][j];
    float d = s[0] * (s[4] * s[8] - s[5] * s[7]) - s[1] * (s[3] * s[8] - s[5] * s[6]) + s[2] * (s[3] * s[7] - s[4] * s[6]);
    return (r + c) % 2 ? -d : d;
}

void VB_D3DXMatrixIdentity(M *o)
{
    memset(o, 0, sizeof *o);
    for (int i = 0; i < 4; i++) o->m[i][i] = 1;
}

int64_t VB_D3DXMatrixIsIdentity(M *a)
{
    for (int i = 0; i < 4; i++)
        for (int j = 0; j < 4; j++)
            if (a->m[i][j] != (i == j)) return 0;
    return 1;
}

void VB_D3DXMatrixMultiply(M *o, M *a, M *b) { mul(o, a, b); }

void VB_D3DXMatrixTranspose(M *o, M *a)
{
    M r;
    for (int i = 0; i < 4; i++)
        for (int j = 0; j < 4; j++) r.m[i][j] = a->m[j][i];
    *o = r;
}

float VB_D3DXMatrixfDeterminant(M *a)
{
    return a->m[0][0] * cof(a, 0, 0) + a->m[0][1] * cof(a, 0, 1) + a->m[0][2] * cof(a, 0, 2) + a->m[0][3] * cof(a, 0, 3);
}

void VB_D3DXMatrixInverse(M *o, float *determinant, M *a)
{
    M r;
    float d = VB_D3DXMatrixfDeterminant(a);
    *determinant = d;
    if (d == 0) return;
    for (int i = 0; i < 4; i++)
        for (int j = 0; j < 4; j++) r.m[j][i] = cof(a, i, j) / d;
    *o = r;
}

static void scaling(M *o, float x, float y, float z)
{
    VB_D3DXMatrixIdentity(o);
    o->m[0][0] = x; o->m[1][1] = y; o->m[2][2] = z;
}

static void translation(M *o, float x, float y, float z)
{
    VB_D3DXMatrixIdentity(o);
    o->m[3][0] = x; o->m[3][1] = y; o->m[3][2] = z;
}

/* A rotation by angle a that turns axis i towards axis j. */
static void rotation(M *o, int i, int j, float a)
{
    VB_D3DXMatrixIdentity(o);
    o->m[i][i] = o->m[j][j] = cosf(a);
    o->m[i][j] = sinf(a);
    o->m[j][i] = -sinf(a);
}

void VB_D3DXMatrixScaling(M *o, float *x, float *y, float *z) { scaling(o, *x, *y, *z); }
void VB_D3DXMatrixTranslation(M *o, float *x, float *y, float *z) { translation(o, *x, *y, *z); }
void VB_D3DXMatrixRotationX(M *o, float *a) { rotation(o, 1, 2, *a); }
void VB_D3DXMatrixRotationY(M *o, float *a) { rotation(o, 2, 0, *a); }
void VB_D3DXMatrixRotationZ(M *o, float *a) { rotation(o, 0, 1, *a); }

void VB_D3DXMatrixRotationQuaternion(M *o, V4 *q)
{
    float x = q->x, y = q->y, z = q->z, w = q->w;
    VB_D3DXMatrixIdentity(o);
    o->m[0][0] = 1 - 2 * (y * y + z * z); o->m[0][1] = 2 * (x * y + z * w); o->m[0][2] = 2 * (x * z - y * w);
    o->m[1][0] = 2 * (x * y - z * w); o->m[1][1] = 1 - 2 * (x * x + z * z); o->m[1][2] = 2 * (y * z + x * w);
    o->m[2][0] = 2 * (x * z + y * w); o->m[2][1] = 2 * (y * z - x * w); o->m[2][2] = 1 - 2 * (x * x + y * y);
}

void VB_D3DXMatrixRotationAxis(M *o, V3 *axis, float *angle)
{
    V3 n = normalize(*axis);
    float s = sinf(*angle / 2);
    V4 q = { n.x * s, n.y * s, n.z * s, cosf(*angle / 2) };
    VB_D3DXMatrixRotationQuaternion(o, &q);
}

void VB_D3DXMatrixRotationYawPitchRoll(M *o, float *yaw, float *pitch, float *roll)
{
    M r, b;
    rotation(&r, 0, 1, *roll);
    rotation(&b, 1, 2, *pitch); mul(&r, &r, &b);
    rotation(&b, 2, 0, *yaw); mul(&r, &r, &b);
    *o = r;
}

/* r * inverse(T(c)) * R(q) * T(c) * T(t): the rotation about c and the move that end both transformations. */
static void rotate_and_move(M *r, V3 *c, V4 *q, V3 *t)
{
    M b;
    translation(&b, -c->x, -c->y, -c->z); mul(r, r, &b);
    VB_D3DXMatrixRotationQuaternion(&b, q); mul(r, r, &b);
    translation(&b, c->x + t->x, c->y + t->y, c->z + t->z); mul(r, r, &b);
}

void VB_D3DXMatrixTransformation(M *o, V3 *scale_center, V4 *scale_rotation, V3 *scale, V3 *rotation_center, V4 *q, V3 *t)
{
    M r, a, b;
    float d;
    translation(&r, -scale_center->x, -scale_center->y, -scale_center->z);
    VB_D3DXMatrixRotationQuaternion(&a, scale_rotation);
    VB_D3DXMatrixInverse(&b, &d, &a); mul(&r, &r, &b);
    scaling(&b, scale->x, scale->y, scale->z); mul(&r, &r, &b);
    mul(&r, &r, &a);
    translation(&b, scale_center->x, scale_center->y, scale_center->z); mul(&r, &r, &b);
    rotate_and_move(&r, rotation_center, q, t);
    *o = r;
}

void VB_D3DXMatrixAffineTransformation(M *o, float *s, V3 *rotation_center, V4 *q, V3 *t)
{
    M r;
    scaling(&r, *s, *s, *s);
    rotate_and_move(&r, rotation_center, q, t);
    *o = r;
}

/* Cameras. Each right-handed matrix is its left-handed twin with the third row negated. */

static void look(M *o, V3 eye, V3 z, V3 up)
{
    V3 x = normalize(cross(up, z)), y = cross(z, x);
    M r = { { { x.x, y.x, z.x, 0 }, { x.y, y.y, z.y, 0 }, { x.z, y.z, z.z, 0 }, { -dot(x, eye), -dot(y, eye), -dot(z, eye), 1 } } };
    *o = r;
}

void VB_D3DXMatrixLookAtLH(M *o, V3 *eye, V3 *at, V3 *up) { look(o, *eye, normalize(sub(*at, *eye)), *up); }
void VB_D3DXMatrixLookAtRH(M *o, V3 *eye, V3 *at, V3 *up) { look(o, *eye, normalize(sub(*eye, *at)), *up); }

static void rh(M *o)
{
    for (int j = 0; j < 4; j++) o->m[2][j] = -o->m[2][j];
}

static void perspective(M *o, float l, float r, float b, float t, float zn, float zf)
{
    memset(o, 0, sizeof *o);
    o->m[0][0] = 2 * zn / (r - l);
    o->m[1][1] = 2 * zn / (t - b);
    o->m[2][0] = (l + r) / (l - r);
    o->m[2][1] = (t + b) / (b - t);
    o->m[2][2] = zf / (zf - zn);
    o->m[2][3] = 1;
    o->m[3][2] = zn * zf / (zn - zf);
}

static void ortho(M *o, float l, float r, float b, float t, float zn, float zf)
{
    memset(o, 0, sizeof *o);
    o->m[0][0] = 2 / (r - l);
    o->m[1][1] = 2 / (t - b);
    o->m[2][2] = 1 / (zf - zn);
    o->m[3][0] = (l + r) / (l - r);
    o->m[3][1] = (t + b) / (b - t);
    o->m[3][2] = zn / (zn - zf);
    o->m[3][3] = 1;
}

static void perspective_fov(M *o, float fovy, float aspect, float zn, float zf)
{
    float h = zn * tanf(fovy / 2), w = h * aspect;
    perspective(o, -w, w, -h, h, zn, zf);
}

#define LH_AND_RH(name, params, make) \
    void VB_D3DXMatrix##name##LH params { make; } \
    void VB_D3DXMatrix##name##RH params { make; rh(o); }

LH_AND_RH(PerspectiveOffCenter, (M *o, float *l, float *r, float *b, float *t, float *zn, float *zf), perspective(o, *l, *r, *b, *t, *zn, *zf))
LH_AND_RH(Perspective, (M *o, float *w, float *h, float *zn, float *zf), perspective(o, -*w / 2, *w / 2, -*h / 2, *h / 2, *zn, *zf))
LH_AND_RH(PerspectiveFov, (M *o, float *fovy, float *aspect, float *zn, float *zf), perspective_fov(o, *fovy, *aspect, *zn, *zf))
LH_AND_RH(OrthoOffCenter, (M *o, float *l, float *r, float *b, float *t, float *zn, float *zf), ortho(o, *l, *r, *b, *t, *zn, *zf))
LH_AND_RH(Ortho, (M *o, float *w, float *h, float *zn, float *zf), ortho(o, -*w / 2, *w / 2, -*h / 2, *h / 2, *zn, *zf))

/* Planes: o = k * I - p as a column times row, with p the plane scaled so that (a,b,c) has length 1. */
static void plane_matrix(M *o, float k, const float *p, const float *row)
{
    M r;
    for (int i = 0; i < 4; i++)
        for (int j = 0; j < 4; j++) r.m[i][j] = (i == j ? k : 0) - p[i] * row[j];
    *o = r;
}

static void unit_plane(float *p, const float *plane)
{
    float n = sqrtf(plane[0] * plane[0] + plane[1] * plane[1] + plane[2] * plane[2]);
    for (int i = 0; i < 4; i++) p[i] = plane[i] / n;
}

void VB_D3DXMatrixReflect(M *o, float *plane)
{
    float p[4];
    unit_plane(p, plane);
    float row[4] = { 2 * p[0], 2 * p[1], 2 * p[2], 0 };
    plane_matrix(o, 1, p, row);
}

void VB_D3DXMatrixShadow(M *o, float *light, float *plane)
{
    float p[4];
    unit_plane(p, plane);
    plane_matrix(o, p[0] * light[0] + p[1] * light[1] + p[2] * light[2] + p[3] * light[3], p, light);
}

/* Vectors */

void VB_D3DXVec3Add(V3 *o, V3 *a, V3 *b) { *o = lin(*a, 1, *b, 1); }
void VB_D3DXVec3Subtract(V3 *o, V3 *a, V3 *b) { *o = sub(*a, *b); }
void VB_D3DXVec3Scale(V3 *o, V3 *a, float *s) { *o = lin(*a, *s, *a, 0); }
float VB_D3DXVec3Dot(V3 *a, V3 *b) { return dot(*a, *b); }
void VB_D3DXVec3Cross(V3 *o, V3 *a, V3 *b) { *o = cross(*a, *b); }
float VB_D3DXVec3Length(V3 *a) { return sqrtf(dot(*a, *a)); }
float VB_D3DXVec3LengthSq(V3 *a) { return dot(*a, *a); }
void VB_D3DXVec3Normalize(V3 *o, V3 *a) { *o = normalize(*a); }
void VB_D3DXVec3Maximize(V3 *o, V3 *a, V3 *b) { *o = (V3){ fmaxf(a->x, b->x), fmaxf(a->y, b->y), fmaxf(a->z, b->z) }; }
void VB_D3DXVec3Minimize(V3 *o, V3 *a, V3 *b) { *o = (V3){ fminf(a->x, b->x), fminf(a->y, b->y), fminf(a->z, b->z) }; }

void VB_D3DXVec3Lerp(V3 *o, V3 *a, V3 *b, float *s) { *o = lin(*a, 1 - *s, *b, *s); }

void VB_D3DXVec3BaryCentric(V3 *o, V3 *v1, V3 *v2, V3 *v3, float *f, float *g)
{
    *o = lin(lin(*v1, 1 - *f - *g, *v2, *f), 1, *v3, *g);
}

void VB_D3DXVec3CatmullRom(V3 *o, V3 *v0, V3 *v1, V3 *v2, V3 *v3, float *s)
{
    float t = *s, t2 = t * t, t3 = t2 * t;
    *o = lin(lin(*v0, (-t3 + 2 * t2 - t) / 2, *v1, (3 * t3 - 5 * t2 + 2) / 2), 1,
             lin(*v2, (-3 * t3 + 4 * t2 + t) / 2, *v3, (t3 - t2) / 2), 1);
}

void VB_D3DXVec3Hermite(V3 *o, V3 *v1, V3 *t1, V3 *v2, V3 *t2, float *s)
{
    float t = *s, tt = t * t, ttt = tt * t;
    *o = lin(lin(*v1, 2 * ttt - 3 * tt + 1, *t1, ttt - 2 * tt + t), 1,
             lin(*v2, -2 * ttt + 3 * tt, *t2, ttt - tt), 1);
}

/* (x, y, z, w) * m */
static V4 transform(V3 v, float w, const M *m)
{
    float r[4];
    for (int j = 0; j < 4; j++) r[j] = v.x * m->m[0][j] + v.y * m->m[1][j] + v.z * m->m[2][j] + w * m->m[3][j];
    return (V4){ r[0], r[1], r[2], r[3] };
}

static V3 transform_coord(V3 v, const M *m)
{
    V4 r = transform(v, 1, m);
    return (V3){ r.x / r.w, r.y / r.w, r.z / r.w };
}

void VB_D3DXVec3Transform(V4 *o, V3 *v, M *m) { *o = transform(*v, 1, m); }
void VB_D3DXVec3TransformCoord(V3 *o, V3 *v, M *m) { *o = transform_coord(*v, m); }

void VB_D3DXVec3TransformNormal(V3 *o, V3 *v, M *m)
{
    V4 r = transform(*v, 0, m);
    *o = (V3){ r.x, r.y, r.z };
}

/* Screen mapping through World * View * Projection and the viewport. */
void VB_D3DXVec3Project(V3 *o, V3 *v, VIEWPORT *vp, M *projection, M *view, M *world)
{
    M r;
    mul(&r, world, view); mul(&r, &r, projection);
    V3 p = transform_coord(*v, &r);
    *o = (V3){ vp->X + (1 + p.x) * vp->Width / 2, vp->Y + (1 - p.y) * vp->Height / 2, vp->MinZ + p.z * (vp->MaxZ - vp->MinZ) };
}

void VB_D3DXVec3Unproject(V3 *o, V3 *v, VIEWPORT *vp, M *projection, M *view, M *world)
{
    M r;
    float d;
    mul(&r, world, view); mul(&r, &r, projection);
    VB_D3DXMatrixInverse(&r, &d, &r);
    V3 p = { (v->x - vp->X) * 2 / vp->Width - 1, 1 - (v->y - vp->Y) * 2 / vp->Height, (v->z - vp->MinZ) / (vp->MaxZ - vp->MinZ) };
    *o = transform_coord(p, &r);
}
