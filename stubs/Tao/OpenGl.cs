// Plain stand-in for Tao.OpenGl (OpenGL bindings), with only the members that
// 005 WindowsControlLibrary1.MapPreviewDotNet calls. It draws nothing: the calls are accepted and ignored.
namespace Tao.OpenGl
{
    public sealed class Gl
    {
        public const int GL_LINES = 0x0001;
        public const int GL_QUADS = 0x0007;
        public const int GL_POLYGON = 0x0009;
        public const int GL_FRONT = 0x0404;
        public const int GL_BACK = 0x0405;
        public const int GL_DEPTH_TEST = 0x0B71;
        public const int GL_BLEND = 0x0BE2;
        public const int GL_PERSPECTIVE_CORRECTION_HINT = 0x0C50;
        public const int GL_COMPILE = 0x1300;
        public const int GL_MODELVIEW = 0x1700;
        public const int GL_PROJECTION = 0x1701;
        public const int GL_LINE = 0x1B01;
        public const int GL_FILL = 0x1B02;
        public const int GL_SMOOTH = 0x1D01;
        public const int GL_NICEST = 0x1102;
        public const int GL_SRC_ALPHA = 0x0302;
        public const int GL_ONE_MINUS_SRC_ALPHA = 0x0303;
        public const int GL_DEPTH_BUFFER_BIT = 0x0100;
        public const int GL_STENCIL_BUFFER_BIT = 0x0400;
        public const int GL_COLOR_BUFFER_BIT = 0x4000;

        public static void glBegin(int mode) { }
        public static void glEnd() { }
        public static void glVertex3f(float x, float y, float z) { }
        public static void glColor3f(float red, float green, float blue) { }
        /// <summary>
        /// In OpenGL, glNewList with GL_COMPILE records the calls that follow it until glEndList,
        /// and glCallList replays them. This stub records nothing, so calling a list draws nothing.
        /// </summary>
        public static void glNewList(int list, int mode) { }
        public static void glEndList() { }
        public static void glCallList(int list) { }
        public static void glClear(int mask) { }
        public static void glClearColor(float red, float green, float blue, float alpha) { }
        public static void glShadeModel(int mode) { }
        public static void glHint(int target, int mode) { }
        public static void glEnable(int cap) { }
        public static void glBlendFunc(int sfactor, int dfactor) { }
        public static void glPolygonMode(int face, int mode) { }
        public static void glMatrixMode(int mode) { }
        public static void glLoadIdentity() { }
        public static void glPushMatrix() { }
        public static void glPopMatrix() { }
        public static void glRotatef(float angle, float x, float y, float z) { }
        public static void glViewport(int x, int y, int width, int height) { }
        public static void glFlush() { }
    }
}
