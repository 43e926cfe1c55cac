// Stand-in for the Managed DirectX 9 Direct3DX meshes and geometry tests (Mesh, VertexBuffer, IndexBuffer,
// AttributeRange, Geometry.IntersectTri): meshes hold real triangles (the Box, Sphere and Cylinder shapes are built
// here, other meshes take what the program writes into their buffers), and the ray tests are computed for real,
// because picking rests on them. Drawing a subset does nothing; adjacency and optimisation leave the mesh as it is.
using System;
using System.Collections.Generic;

namespace Microsoft.DirectX.Direct3D
{
    [Flags] public enum MeshFlags { SystemMemory = 0x110, OptimizeVertexCache = 0x4000000 }
    [Flags] public enum LockFlags { None = 0 }

    public class Direct3DXException : GraphicsException { public Direct3DXException(string m) : base(m) { } }

    public struct AttributeRange
    {
        public int AttributeId, FaceStart, FaceCount, VertexStart, VertexCount;
    }

    public struct IntersectInformation
    {
        /// <summary>Ray parameter of the hit: the point is rayPos + Dist * rayDir.</summary>
        public float Dist;
        public float U, V;
        public int FaceIndex;
    }

    public class VertexBuffer
    {
        internal Array Data;
        public void SetData(object data, int lockAtOffset, LockFlags flags) { Data = (Array)data; }
    }

    public class IndexBuffer
    {
        internal Array Data;
        public void SetData(object data, int lockAtOffset, LockFlags flags) { Data = (Array)data; }
    }

    public static class Geometry
    {
        /// <summary>
        /// True when the ray from rayPos along rayDir (not necessarily of unit length) crosses the triangle,
        /// from either side, at or ahead of rayPos. Dist is the ray parameter, U and V the barycentric weights of p1 and p2.
        /// </summary>
        public static bool IntersectTri(Vector3 p0, Vector3 p1, Vector3 p2, Vector3 rayPos, Vector3 rayDir, out IntersectInformation intersectInfo)
        {
            intersectInfo = new IntersectInformation();
            double e1x = p1.X - p0.X, e1y = p1.Y - p0.Y, e1z = p1.Z - p0.Z;
            double e2x = p2.X - p0.X, e2y = p2.Y - p0.Y, e2z = p2.Z - p0.Z;
            double px = rayDir.Y * e2z - rayDir.Z * e2y, py = rayDir.Z * e2x - rayDir.X * e2z, pz = rayDir.X * e2y - rayDir.Y * e2x;
            double det = e1x * px + e1y * py + e1z * pz;
            if (det == 0) return false;
            double tx = rayPos.X - p0.X, ty = rayPos.Y - p0.Y, tz = rayPos.Z - p0.Z;
            double u = (tx * px + ty * py + tz * pz) / det;
            if (u < 0 || u > 1) return false;
            double qx = ty * e1z - tz * e1y, qy = tz * e1x - tx * e1z, qz = tx * e1y - ty * e1x;
            double v = (rayDir.X * qx + rayDir.Y * qy + rayDir.Z * qz) / det;
            if (v < 0 || u + v > 1) return false;
            double t = (e2x * qx + e2y * qy + e2z * qz) / det;
            if (t < 0) return false;
            intersectInfo.Dist = (float)t; intersectInfo.U = (float)u; intersectInfo.V = (float)v;
            return true;
        }
    }

    public class Mesh : IDisposable
    {
        private AttributeRange[] attributes = new AttributeRange[0];
        private readonly int faces;

        public Mesh(int numFaces, int numVertices, MeshFlags options, VertexFormats vertexFormat, Device device)
        {
            faces = numFaces;
            VertexBuffer = new VertexBuffer();
            IndexBuffer = new IndexBuffer();
        }

        private Mesh(List<Vector3> vertices, List<int> indices)
            : this(indices.Count / 3, vertices.Count, MeshFlags.SystemMemory, VertexFormats.Position, null)
        {
            VertexBuffer.Data = vertices.ToArray();
            IndexBuffer.Data = indices.ToArray();
            attributes = new[] { new AttributeRange { FaceCount = faces, VertexCount = vertices.Count } };
        }

        public VertexBuffer VertexBuffer { get; private set; }
        public IndexBuffer IndexBuffer { get; private set; }
        public int NumberFaces { get { return faces; } }

        public AttributeRange[] GetAttributeTable() { return attributes; }
        public void SetAttributeTable(AttributeRange[] table) { attributes = table; }
        public void GenerateAdjacency(float epsilon, int[] adjacency) { }
        public void OptimizeInPlace(MeshFlags flags, int[] adjacency) { }
        public void DrawSubset(int attributeId) { }
        public void Dispose() { }

        /// <summary>True when the ray crosses any face of the mesh (see Geometry.IntersectTri).</summary>
        public bool Intersect(Vector3 rayPos, Vector3 rayDir)
        {
            Array v = VertexBuffer.Data, ix = IndexBuffer.Data;
            if (v == null) return false;
            int n = ix != null ? Math.Min(faces, ix.Length / 3) : Math.Min(faces, v.Length / 3);
            IntersectInformation info;
            for (int f = 0; f < n; f++)
            {
                int a = 3 * f, b = a + 1, c = a + 2;
                if (ix != null) { a = Convert.ToInt32(ix.GetValue(a)); b = Convert.ToInt32(ix.GetValue(b)); c = Convert.ToInt32(ix.GetValue(c)); }
                if (Geometry.IntersectTri(PositionOf(v.GetValue(a)), PositionOf(v.GetValue(b)), PositionOf(v.GetValue(c)), rayPos, rayDir, out info)) return true;
            }
            return false;
        }

        private static Vector3 PositionOf(object vertex)
        {
            if (vertex is Vector3) return (Vector3)vertex;
            if (vertex is CustomVertex.PositionColored) return ((CustomVertex.PositionColored)vertex).Position;
            if (vertex is CustomVertex.PositionNormalColored) return ((CustomVertex.PositionNormalColored)vertex).Position;
            if (vertex is CustomVertex.PositionNormalTextured) return ((CustomVertex.PositionNormalTextured)vertex).Position;
            if (vertex is CustomVertex.PositionOnly) return ((CustomVertex.PositionOnly)vertex).Position;
            throw new ArgumentException("Unknown vertex type " + vertex.GetType());
        }

        /// <summary>A box centred on the origin: width along X, height along Y, depth along Z.</summary>
        public static Mesh Box(Device device, float width, float height, float depth)
        {
            var v = new List<Vector3>();
            for (int i = 0; i < 8; i++)
                v.Add(new Vector3((i & 1) == 0 ? -width / 2 : width / 2, (i & 2) == 0 ? -height / 2 : height / 2, (i & 4) == 0 ? -depth / 2 : depth / 2));
            var ix = new List<int> { 0, 2, 1, 1, 2, 3, 4, 5, 6, 5, 7, 6, 0, 1, 4, 1, 5, 4, 2, 6, 3, 3, 6, 7, 0, 4, 2, 2, 4, 6, 1, 3, 5, 3, 7, 5 };
            return new Mesh(v, ix);
        }

        /// <summary>A sphere centred on the origin with its poles on the Z axis.</summary>
        public static Mesh Sphere(Device device, float radius, int slices, int stacks)
        {
            var v = new List<Vector3>();
            var ix = new List<int>();
            for (int s = 0; s <= stacks; s++)
            {
                double phi = Math.PI * s / stacks;
                for (int k = 0; k < slices; k++)
                {
                    double th = 2 * Math.PI * k / slices;
                    v.Add(new Vector3((float)(radius * Math.Sin(phi) * Math.Cos(th)), (float)(radius * Math.Sin(phi) * Math.Sin(th)), (float)(radius * Math.Cos(phi))));
                }
            }
            Band(ix, 0, stacks, slices);
            return new Mesh(v, ix);
        }

        /// <summary>A closed cylinder or cone along Z, centred on the origin: radius1 at -Z, radius2 at +Z.</summary>
        public static Mesh Cylinder(Device device, float radius1, float radius2, float length, int slices, int stacks)
        {
            var v = new List<Vector3>();
            var ix = new List<int>();
            for (int s = 0; s <= stacks; s++)
            {
                float r = radius1 + (radius2 - radius1) * s / stacks;
                float z = -length / 2 + length * s / stacks;
                for (int k = 0; k < slices; k++)
                {
                    double th = 2 * Math.PI * k / slices;
                    v.Add(new Vector3((float)(r * Math.Cos(th)), (float)(r * Math.Sin(th)), z));
                }
            }
            Band(ix, 0, stacks, slices);
            int bottom = v.Count, top = v.Count + 1;
            v.Add(new Vector3(0, 0, -length / 2));
            v.Add(new Vector3(0, 0, length / 2));
            for (int k = 0; k < slices; k++)
            {
                int k1 = (k + 1) % slices;
                ix.AddRange(new[] { bottom, k1, k });
                ix.AddRange(new[] { top, stacks * slices + k, stacks * slices + k1 });
            }
            return new Mesh(v, ix);
        }

        // Two triangles for each quad between ring s and ring s + 1, for the rings first..last.
        private static void Band(List<int> ix, int first, int last, int slices)
        {
            for (int s = first; s < last; s++)
                for (int k = 0; k < slices; k++)
                {
                    int a = s * slices + k, b = s * slices + (k + 1) % slices;
                    ix.AddRange(new[] { a, b, a + slices, b, b + slices, a + slices });
                }
        }
    }
}
