// Stand-in for the Managed DirectX 9 Direct3D device (Microsoft.DirectX.Direct3D.Device and its state objects):
// a renderer that can't be had here. Creating it always succeeds; drawing, clearing and presenting draw nothing,
// and every render, light, texture-stage and transform setting is kept, so the program's code reads back what it set.
// The viewport follows the render window's client size at creation and at Reset, as the real device's back buffer does.
using System;
using System.Drawing;
using System.Windows.Forms;

namespace Microsoft.DirectX.Direct3D
{
    public enum DeviceType { Hardware = 1, Reference = 2, Software = 3 }
    [Flags] public enum CreateFlags { SoftwareVertexProcessing = 0x20, HardwareVertexProcessing = 0x40, MixedVertexProcessing = 0x80 }
    public enum SwapEffect { Discard = 1 }
    public enum Format { Unknown = 0 }
    public enum DepthFormat { D16 = 80 }
    public enum LightType { Directional = 3 }
    [Flags] public enum VertexFormats { Position = 0x002, Normal = 0x010, Diffuse = 0x040, PositionColored = 0x042, Texture1 = 0x100, Texture2 = 0x200 }
    public enum PrimitiveType { PointList = 1, LineList = 2, LineStrip = 3, TriangleList = 4, TriangleStrip = 5, TriangleFan = 6 }
    [Flags] public enum ClearFlags { Target = 1, ZBuffer = 2 }
    public enum Compare { Less = 2, LessEqual = 4 }
    public enum Cull { None = 1, Clockwise = 2 }
    public enum FillMode { Solid = 3 }
    public enum Blend { SourceAlpha = 5, InvSourceAlpha = 6 }
    public enum BlendOperation { Add = 1 }
    public enum ColorSource { Material = 0 }
    public enum RenderStates { Lighting = 137, ColorVertex = 141 }
    public enum TransformType { Texture1 = 17, Texture2 = 18 }
    public enum TextureStageStates { ColorOperation = 1, ColorArgument1 = 2, ColorArgument2 = 3, AlphaOperation = 4, AlphaArgument1 = 5, AlphaArgument2 = 6, Constant = 32 }
    public enum TextureOperation { Disable = 1, Modulate = 4, Add = 7 }
    public enum TextureArgument { Current = 1, TextureColor = 2, Constant = 6 }
    public enum TextureTransform { Disable = 0, Count2 = 2 }
    public enum SamplerStageStates { AddressU = 1, AddressV = 2 }
    public enum TextureAddress { Wrap = 1 }
    public enum BackBufferType { Mono = 0 }

    public class GraphicsException : Exception { public GraphicsException() { } public GraphicsException(string m) : base(m) { } }
    public class DeviceLostException : GraphicsException { }
    public class DeviceNotResetException : GraphicsException { }

    public class PresentParameters
    {
        public bool Windowed { get; set; }
        public SwapEffect SwapEffect { get; set; }
        public Format BackBufferFormat { get; set; }
        public bool EnableAutoDepthStencil { get; set; }
        public DepthFormat AutoDepthStencilFormat { get; set; }
    }

    public struct Viewport
    {
        public int X, Y, Width, Height;
        public float MinZ, MaxZ;
    }

    public struct Material
    {
        public Color Ambient { get; set; }
        public Color Diffuse { get; set; }
        public Color Emissive { get; set; }
        public Color Specular { get; set; }
    }

    public class Light
    {
        public LightType Type { get; set; }
        public Color Diffuse { get; set; }
        public Color Ambient { get; set; }
        public Vector3 Direction { get; set; }
        public bool Enabled { get; set; }
        /// <summary>Commits the settings to the device; the stand-in already holds them.</summary>
        public void Update() { }
    }

    public class LightsCollection
    {
        private readonly System.Collections.Generic.Dictionary<int, Light> lights = new System.Collections.Generic.Dictionary<int, Light>();
        public Light this[int index]
        {
            get { Light l; if (!lights.TryGetValue(index, out l)) lights[index] = l = new Light(); return l; }
        }
    }

    public class RenderStateManager
    {
        public bool ZBufferEnable { get; set; }
        public bool ZBufferWriteEnable { get; set; }
        public Compare ZBufferFunction { get; set; }
        public float DepthBias { get; set; }
        public bool Lighting { get; set; }
        public float PointSize { get; set; }
        public bool ColorVertex { get; set; }
        public Cull CullMode { get; set; }
        public Color Ambient { get; set; }
        public FillMode FillMode { get; set; }
        public bool AlphaBlendEnable { get; set; }
        public Blend SourceBlend { get; set; }
        public Blend DestinationBlend { get; set; }
        public BlendOperation BlendOperation { get; set; }
        public ColorSource DiffuseMaterialSource { get; set; }
    }

    public class TextureStateManager
    {
        public TextureTransform TextureTransform { get; set; }
        public int TextureCoordinateIndex { get; set; }
    }

    public class TextureStateManagerCollection
    {
        private readonly TextureStateManager[] stages = new TextureStateManager[8];
        public TextureStateManager this[int index]
        {
            get { return stages[index] ?? (stages[index] = new TextureStateManager()); }
        }
    }

    /// <summary>The World, View and Projection matrices; all start as identity, as on a new device.</summary>
    public class Transforms
    {
        public Matrix World { get; set; } = Matrix.Identity;
        public Matrix View { get; set; } = Matrix.Identity;
        public Matrix Projection { get; set; } = Matrix.Identity;
    }

    public class Device : IDisposable
    {
        private readonly Control window;
        private Color clearColor = Color.Black;
        private readonly System.Collections.Generic.Dictionary<string, object> states = new System.Collections.Generic.Dictionary<string, object>();

        public Device(int adapter, DeviceType deviceType, Control renderWindow, CreateFlags behaviorFlags, params PresentParameters[] presentationParameters)
        {
            window = renderWindow;
            RenderState = new RenderStateManager();
            Lights = new LightsCollection();
            Transform = new Transforms();
            TextureState = new TextureStateManagerCollection();
            SetViewport();
        }

        public RenderStateManager RenderState { get; private set; }
        public LightsCollection Lights { get; private set; }
        public Transforms Transform { get; private set; }
        public TextureStateManagerCollection TextureState { get; private set; }
        public Viewport Viewport { get; set; }
        public Material Material { get; set; }
        public VertexFormats VertexFormat { get; set; }

        private void SetViewport()
        {
            Size s = window != null ? window.ClientSize : Size.Empty;
            Viewport = new Viewport { X = 0, Y = 0, Width = Math.Max(1, s.Width), Height = Math.Max(1, s.Height), MinZ = 0, MaxZ = 1 };
        }

        public void SetRenderState(RenderStates state, bool value)
        {
            if (state == RenderStates.Lighting) RenderState.Lighting = value;
            if (state == RenderStates.ColorVertex) RenderState.ColorVertex = value;
        }

        public void SetTransform(TransformType state, Matrix m) { states["T" + state] = m; }
        public void SetTexture(int stage, Texture texture) { states["X" + stage] = texture; }
        public void SetTextureStageState(int stage, TextureStageStates state, int value) { states["S" + stage + state] = value; }
        public void SetSamplerState(int stage, SamplerStageStates state, int value) { states["P" + stage + state] = value; }

        public void Clear(ClearFlags flags, Color color, float zdepth, int stencil)
        {
            if ((flags & ClearFlags.Target) != 0) clearColor = color;
        }

        public void BeginScene() { }
        public void EndScene() { }
        public void Present() { }
        public void DrawUserPrimitives(PrimitiveType primitiveType, int primitiveCount, object vertexStreamZeroData) { }

        /// <summary>The stand-in's device is never lost.</summary>
        public void TestCooperativeLevel() { }

        public void Reset(params PresentParameters[] presentationParameters) { SetViewport(); }

        /// <summary>The back buffer holds only the last Clear colour, since nothing is drawn.</summary>
        public Surface GetBackBuffer(int swapChain, int backBuffer, BackBufferType type)
        {
            return new Surface(Viewport.Width, Viewport.Height, clearColor);
        }

        public void Dispose() { }
    }
}
