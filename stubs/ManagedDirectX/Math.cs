// Stand-in for Managed DirectX 9 math (Microsoft.DirectX.Vector2, Vector3, Matrix): the members the program calls,
// computed for real in Direct3D's row-vector convention, because mouse picking, snapping and the 3D view's
// screen/world conversions rest on them.
using System;
using Microsoft.DirectX.Direct3D;

namespace Microsoft.DirectX
{
    public struct Vector2
    {
        public float X, Y;
        public Vector2(float x, float y) { X = x; Y = y; }
    }

    public struct Vector3
    {
        public float X, Y, Z;
        public Vector3(float x, float y, float z) { X = x; Y = y; Z = z; }

        /// <summary>Scales this vector to length 1; a zero vector stays zero.</summary>
        public void Normalize()
        {
            double l = Math.Sqrt(X * X + Y * Y + Z * Z);
            if (l == 0) return;
            X = (float)(X / l); Y = (float)(Y / l); Z = (float)(Z / l);
        }

        /// <summary>Turns this direction by the matrix, without the translation row.</summary>
        public void TransformNormal(Matrix m)
        {
            float x = X * m.M11 + Y * m.M21 + Z * m.M31;
            float y = X * m.M12 + Y * m.M22 + Z * m.M32;
            float z = X * m.M13 + Y * m.M23 + Z * m.M33;
            X = x; Y = y; Z = z;
        }

        /// <summary>World point to viewport pixels (x right, y down) and depth in MinZ..MaxZ.</summary>
        public void Project(Viewport viewport, Matrix projection, Matrix view, Matrix world)
        {
            Matrix m = Matrix.Multiply(Matrix.Multiply(world, view), projection);
            Vector3 c = m.TransformCoordinate(this);
            X = viewport.X + (1 + c.X) * viewport.Width / 2f;
            Y = viewport.Y + (1 - c.Y) * viewport.Height / 2f;
            Z = viewport.MinZ + c.Z * (viewport.MaxZ - viewport.MinZ);
        }

        /// <summary>Inverse of Project: viewport pixels and depth back to a world point.</summary>
        public void Unproject(Viewport viewport, Matrix projection, Matrix view, Matrix world)
        {
            Matrix m = Matrix.Invert(Matrix.Multiply(Matrix.Multiply(world, view), projection));
            var c = new Vector3(
                (X - viewport.X) * 2f / viewport.Width - 1,
                1 - (Y - viewport.Y) * 2f / viewport.Height,
                (Z - viewport.MinZ) / (viewport.MaxZ - viewport.MinZ));
            this = m.TransformCoordinate(c);
        }

        internal static Vector3 Subtract(Vector3 a, Vector3 b) { return new Vector3(a.X - b.X, a.Y - b.Y, a.Z - b.Z); }
        internal static Vector3 Cross(Vector3 a, Vector3 b) { return new Vector3(a.Y * b.Z - a.Z * b.Y, a.Z * b.X - a.X * b.Z, a.X * b.Y - a.Y * b.X); }
        internal static float Dot(Vector3 a, Vector3 b) { return a.X * b.X + a.Y * b.Y + a.Z * b.Z; }
    }

    public struct Matrix
    {
        public float M11, M12, M13, M14, M21, M22, M23, M24, M31, M32, M33, M34, M41, M42, M43, M44;

        internal static Matrix Identity
        {
            get { var m = new Matrix(); m.M11 = m.M22 = m.M33 = m.M44 = 1; return m; }
        }

        public static Matrix Translation(float x, float y, float z)
        {
            Matrix m = Identity; m.M41 = x; m.M42 = y; m.M43 = z; return m;
        }

        public static Matrix Scaling(float x, float y, float z)
        {
            Matrix m = Identity; m.M11 = x; m.M22 = y; m.M33 = z; return m;
        }

        /// <summary>Makes this matrix a scaling matrix.</summary>
        public void Scale(float x, float y, float z) { this = Scaling(x, y, z); }

        /// <summary>Right-handed orthographic projection of a w by h view between the near and far planes.</summary>
        public static Matrix OrthoRH(float w, float h, float znear, float zfar)
        {
            Matrix m = Identity;
            m.M11 = 2 / w; m.M22 = 2 / h;
            m.M33 = 1 / (znear - zfar); m.M43 = znear / (znear - zfar);
            return m;
        }

        /// <summary>Right-handed view matrix of a camera at eye looking at target.</summary>
        public static Matrix LookAtRH(Vector3 eye, Vector3 target, Vector3 up)
        {
            Vector3 z = Vector3.Subtract(eye, target); z.Normalize();
            Vector3 x = Vector3.Cross(up, z); x.Normalize();
            Vector3 y = Vector3.Cross(z, x);
            Matrix m = Identity;
            m.M11 = x.X; m.M12 = y.X; m.M13 = z.X;
            m.M21 = x.Y; m.M22 = y.Y; m.M23 = z.Y;
            m.M31 = x.Z; m.M32 = y.Z; m.M33 = z.Z;
            m.M41 = -Vector3.Dot(x, eye); m.M42 = -Vector3.Dot(y, eye); m.M43 = -Vector3.Dot(z, eye);
            return m;
        }

        internal float this[int r, int c]
        {
            get
            {
                switch (r * 4 + c)
                {
                    case 0: return M11; case 1: return M12; case 2: return M13; case 3: return M14;
                    case 4: return M21; case 5: return M22; case 6: return M23; case 7: return M24;
                    case 8: return M31; case 9: return M32; case 10: return M33; case 11: return M34;
                    case 12: return M41; case 13: return M42; case 14: return M43; default: return M44;
                }
            }
            set
            {
                switch (r * 4 + c)
                {
                    case 0: M11 = value; break; case 1: M12 = value; break; case 2: M13 = value; break; case 3: M14 = value; break;
                    case 4: M21 = value; break; case 5: M22 = value; break; case 6: M23 = value; break; case 7: M24 = value; break;
                    case 8: M31 = value; break; case 9: M32 = value; break; case 10: M33 = value; break; case 11: M34 = value; break;
                    case 12: M41 = value; break; case 13: M42 = value; break; case 14: M43 = value; break; default: M44 = value; break;
                }
            }
        }

        internal static Matrix Multiply(Matrix a, Matrix b)
        {
            var m = new Matrix();
            for (int r = 0; r < 4; r++)
                for (int c = 0; c < 4; c++)
                {
                    double s = 0;
                    for (int k = 0; k < 4; k++) s += (double)a[r, k] * b[k, c];
                    m[r, c] = (float)s;
                }
            return m;
        }

        /// <summary>Inverse by Gauss-Jordan elimination with partial pivoting; a singular matrix throws.</summary>
        internal static Matrix Invert(Matrix a)
        {
            var w = new double[4, 8];
            for (int r = 0; r < 4; r++)
            {
                for (int c = 0; c < 4; c++) w[r, c] = a[r, c];
                w[r, 4 + r] = 1;
            }
            for (int c = 0; c < 4; c++)
            {
                int p = c;
                for (int r = c + 1; r < 4; r++) if (Math.Abs(w[r, c]) > Math.Abs(w[p, c])) p = r;
                if (w[p, c] == 0) throw new InvalidOperationException("Matrix is singular.");
                for (int k = 0; k < 8; k++) { double t = w[c, k]; w[c, k] = w[p, k]; w[p, k] = t; }
                double d = w[c, c];
                for (int k = 0; k < 8; k++) w[c, k] /= d;
                for (int r = 0; r < 4; r++)
                {
                    if (r == c || w[r, c] == 0) continue;
                    double f = w[r, c];
                    for (int k = 0; k < 8; k++) w[r, k] -= f * w[c, k];
                }
            }
            var m = new Matrix();
            for (int r = 0; r < 4; r++) for (int c = 0; c < 4; c++) m[r, c] = (float)w[r, 4 + c];
            return m;
        }

        /// <summary>(x, y, z, 1) times the matrix, divided by the resulting w.</summary>
        internal Vector3 TransformCoordinate(Vector3 v)
        {
            float x = v.X * M11 + v.Y * M21 + v.Z * M31 + M41;
            float y = v.X * M12 + v.Y * M22 + v.Z * M32 + M42;
            float z = v.X * M13 + v.Y * M23 + v.Z * M33 + M43;
            float w = v.X * M14 + v.Y * M24 + v.Z * M34 + M44;
            return w == 0 ? new Vector3(x, y, z) : new Vector3(x / w, y / w, z / w);
        }
    }
}
