// Plain stand-in for Tao.Platform.Windows (GDI, WGL and User32 calls that set up an OpenGL context), with only
// the members that 005 WindowsControlLibrary1.MapPreviewDotNet calls. There is one pixel format (1), and the
// handles it gives out are kept so the same ones come back; nothing is drawn.
using System;

namespace Tao.Platform.Windows
{
    public static class Gdi
    {
        public struct PIXELFORMATDESCRIPTOR
        {
            public short Size;
            public short Version;
            public int Flags;
            public byte PixelType;
            public byte ColorBits;
            public byte DepthBits;
            public byte LayerType;
        }

        public static int ChoosePixelFormat(IntPtr deviceContext, ref PIXELFORMATDESCRIPTOR pixelFormat)
        {
            return deviceContext == IntPtr.Zero ? 0 : 1;
        }

        public static bool SetPixelFormat(IntPtr deviceContext, int pixelFormat, ref PIXELFORMATDESCRIPTOR descriptor)
        {
            return deviceContext != IntPtr.Zero && pixelFormat == 1;
        }

        public static bool SwapBuffers(IntPtr deviceContext)
        {
            return deviceContext != IntPtr.Zero;
        }
    }

    public static class User
    {
        // A window's device context is the window handle itself here.
        public static IntPtr GetDC(IntPtr windowHandle)
        {
            return windowHandle;
        }
    }

    public static class Wgl
    {
        static int lastContext;

        public static IntPtr wglCreateContext(IntPtr deviceContext)
        {
            return deviceContext == IntPtr.Zero ? IntPtr.Zero : new IntPtr(++lastContext);
        }

        public static bool wglMakeCurrent(IntPtr deviceContext, IntPtr renderingContext)
        {
            return renderingContext == IntPtr.Zero || deviceContext != IntPtr.Zero;
        }

        public static bool wglDeleteContext(IntPtr renderingContext)
        {
            return renderingContext != IntPtr.Zero;
        }
    }
}
