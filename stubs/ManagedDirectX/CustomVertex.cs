// Stand-in for Managed DirectX 9 Direct3D.CustomVertex: the vertex layouts the program fills and hands to the
// (stand-in) device, with the constructors and fields it uses.
using Microsoft.DirectX;

namespace Microsoft.DirectX.Direct3D
{
    public sealed class CustomVertex
    {
        private CustomVertex() { }

        public struct PositionOnly
        {
            public float X, Y, Z;
            public PositionOnly(float x, float y, float z) { X = x; Y = y; Z = z; }
            public Vector3 Position { get { return new Vector3(X, Y, Z); } set { X = value.X; Y = value.Y; Z = value.Z; } }
        }

        public struct PositionColored
        {
            public float X, Y, Z;
            public int Color;
            public PositionColored(float x, float y, float z, int color) { X = x; Y = y; Z = z; Color = color; }
            public PositionColored(Vector3 position, int color) : this(position.X, position.Y, position.Z, color) { }
            public Vector3 Position { get { return new Vector3(X, Y, Z); } set { X = value.X; Y = value.Y; Z = value.Z; } }
        }

        public struct PositionNormalColored
        {
            public float X, Y, Z, Nx, Ny, Nz;
            public int Color;
            public PositionNormalColored(float x, float y, float z, float nx, float ny, float nz, int color)
            { X = x; Y = y; Z = z; Nx = nx; Ny = ny; Nz = nz; Color = color; }
            public PositionNormalColored(Vector3 position, Vector3 normal, int color)
                : this(position.X, position.Y, position.Z, normal.X, normal.Y, normal.Z, color) { }
            public Vector3 Position { get { return new Vector3(X, Y, Z); } set { X = value.X; Y = value.Y; Z = value.Z; } }
        }

        public struct PositionNormalTextured
        {
            public const VertexFormats Format = VertexFormats.Position | VertexFormats.Normal | VertexFormats.Texture1;
            public float X, Y, Z, Nx, Ny, Nz, Tu, Tv;
            public PositionNormalTextured(float x, float y, float z, float nx, float ny, float nz, float u, float v)
            { X = x; Y = y; Z = z; Nx = nx; Ny = ny; Nz = nz; Tu = u; Tv = v; }
            public Vector3 Position { get { return new Vector3(X, Y, Z); } set { X = value.X; Y = value.Y; Z = value.Z; } }
        }
    }
}
