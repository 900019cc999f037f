// Plain stand-in for the MTV3D65 3D engine (device, camera, input, factories, lights, atmosphere), with only the
// members that 012 WPMapPreview2 calls. It draws nothing. It keeps what the code reads back: camera position,
// texture and light ids by name, the tick count, and which keys are held (A/D/W/S and the rest arrive as
// KeyDown/KeyUp of the form of the window given to Init3DWindowed, while that form is active).
using System;
using System.Collections.Generic;
using System.Windows.Forms;

namespace MTV3D65
{
    public struct TV_3DVECTOR
    {
        public float x, y, z;
        public TV_3DVECTOR(float x, float y, float z) { this.x = x; this.y = y; this.z = z; }
    }

    public struct TV_COLOR
    {
        public float r, g, b, a;
    }

    public struct TV_LIGHT
    {
        public TV_COLOR ambient, diffuse;
        public TV_3DVECTOR direction, attenuation;
        public CONST_TV_LIGHTTYPE @type;
    }

    public enum CONST_TV_KEY { TV_KEY_A = (int)Keys.A, TV_KEY_D = (int)Keys.D, TV_KEY_S = (int)Keys.S, TV_KEY_W = (int)Keys.W }
    public enum CONST_TV_WATERMARKPLACE { TV_WATERMARK_BOTTOMRIGHT = 3 }
    public enum CONST_TV_COLORKEY { TV_COLORKEY_BLACK = 1, TV_COLORKEY_USE_ALPHA_CHANNEL = 2 }
    public enum CONST_TV_FOG { TV_FOG_EXP2 = 2 }
    public enum CONST_TV_FOGTYPE { TV_FOGTYPE_PIXEL = 1 }
    public enum CONST_TV_BLENDINGMODE { TV_BLEND_ALPHA = 1 }
    public enum CONST_TV_CULLING { TV_BACK_CULL = 1 }
    public enum CONST_TV_LIGHTTYPE { TV_LIGHT_DIRECTIONAL = 3 }
    public enum CONST_TV_LIGHTINGMODE { TV_LIGHTING_NORMAL = 1 }
    public enum CONST_TV_LANDSCAPE_PRECISION { TV_PRECISION_BEST = 0 }
    public enum CONST_TV_LANDSCAPE_AFFINE { TV_AFFINE_HIGH = 2 }

    public class TVEngine
    {
        internal static Control Window;
        int started;

        public bool Init3DWindowed(IntPtr windowHandle, bool verticalSync)
        {
            Window = Control.FromHandle(windowHandle);
            started = Environment.TickCount;
            return Window != null;
        }

        public void SetWatermarkParameters(CONST_TV_WATERMARKPLACE place, float alpha) { }
        public void SetDebugFile(string file) { }
        public void ResizeDevice() { }
        public void Clear() { }
        public void RenderToScreen() { }

        // Milliseconds since Init3DWindowed.
        public int TickCount()
        {
            return Environment.TickCount - started;
        }
    }

    public class TVInputEngine
    {
        readonly HashSet<Keys> held = new HashSet<Keys>();

        public bool Initialize()
        {
            if (TVEngine.Window == null) return false;
            // The keyboard of the whole window: the viewer's form previews the keys of whichever control has the focus.
            Control window = (Control)TVEngine.Window.FindForm() ?? TVEngine.Window;
            if (window is Form) ((Form)window).KeyPreview = true;
            window.KeyDown += (s, e) => held.Add(e.KeyCode);
            window.KeyUp += (s, e) => held.Remove(e.KeyCode);
            return true;
        }

        public bool IsKeyPressed(CONST_TV_KEY key)
        {
            return held.Contains((Keys)key);
        }
    }

    public class TVCamera
    {
        TV_3DVECTOR position;

        public void SetViewFrustum(float fieldOfView, float farPlane) { }
        public void SetPosition(float x, float y, float z) { position = new TV_3DVECTOR(x, y, z); }
        public void SetRotation(float x, float y, float z) { }
        public TV_3DVECTOR GetPosition() { return position; }
    }

    public class TVTextureFactory
    {
        internal static readonly Dictionary<string, int> ByName = new Dictionary<string, int>();
        static int last;

        /// <summary>
        /// Unlike the engine, which loads the image from the file, this stub never opens the file
        /// and ignores width, height and colorKey. The id comes from a counter shared by every
        /// factory, starting at 1, and is stored under the name, or under the file path when no
        /// name is given.
        /// </summary>
        public int LoadTexture(string file, string name = null, int width = -1, int height = -1, CONST_TV_COLORKEY colorKey = 0)
        {
            ByName[name ?? file] = ++last;
            return last;
        }
    }

    public class TVMaterialFactory
    {
        static int last;

        public int CreateMaterial(string name) { return ++last; }
        public void SetAmbient(int material, float r, float g, float b, float a) { }
        public void SetDiffuse(int material, float r, float g, float b, float a) { }
        public void SetEmissive(int material, float r, float g, float b, float a) { }
        public void SetSpecular(int material, float r, float g, float b, float a) { }
    }

    public class TVLightEngine
    {
        internal static readonly Dictionary<string, int> ByName = new Dictionary<string, int>();
        static int last;

        /// <summary>
        /// Unlike the engine, this stub ignores the light's settings. It only gives the name the
        /// next id, from the counter it shares with CreatePointLight.
        /// </summary>
        public int CreateLight(ref TV_LIGHT light, string name)
        {
            ByName[name] = ++last;
            return last;
        }

        public int CreatePointLight(TV_3DVECTOR position, float r, float g, float b, float radius, string name, float specular)
        {
            ByName[name] = ++last;
            return last;
        }

        public void SetLightProperties(int light, bool managed, bool castShadows, bool bumpmapping) { }
    }

    public class TVGlobals
    {
        public TV_COLOR TVColor(float r, float g, float b, float a)
        {
            return new TV_COLOR { r = r, g = g, b = b, a = a };
        }

        public TV_3DVECTOR Vector(float x, float y, float z)
        {
            return new TV_3DVECTOR(x, y, z);
        }

        // -1 for a name never loaded or created.
        public int GetTex(string name)
        {
            int id;
            return TVTextureFactory.ByName.TryGetValue(name, out id) ? id : -1;
        }

        public int GetLight(string name)
        {
            int id;
            return TVLightEngine.ByName.TryGetValue(name, out id) ? id : -1;
        }
    }

    public class TVAtmosphere
    {
        public void Fog_Enable(bool enable) { }
        public void Fog_SetType(CONST_TV_FOG fog, CONST_TV_FOGTYPE type) { }
        public void Fog_SetParameters(float start, float end, float density) { }
        public void SkySphere_Enable(bool enable) { }
        public void SkySphere_SetRadius(float radius) { }
        public void SkySphere_SetPolyCount(int polygons) { }
        public void SkySphere_SetTexture(int texture) { }
        public void SkySphere_Render() { }
    }

    public class TVScreen2DImmediate { }
}
