/*
 * Declares managed COM bindings for a native control whose methods are named for OpenGL setup,
 * loading models or a map file, building the map and placing items by X/Y position with colour,
 * scale or height. WPMapPreviewerClass is a COM-imported class: its extern methods have no managed
 * body, and the runtime forwards each call to the native object through the dual interface
 * _WPMapPreviewer. __WPMapPreviewer_EventProvider wraps the control's connection point container
 * and looks up the connection point for its event interface. __WPMapPreviewer_SinkHelper is an
 * object implementing that event interface and carrying a connection cookie.
 */
namespace MapPreviewer
{

    /// <summary>
    /// Hidden from type-library browsers, and given no generated class interface, so COM callers
    /// reach it only through the event interface it implements.
    /// </summary>
    [System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
    [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
    public sealed class __WPMapPreviewer_SinkHelper : __WPMapPreviewer
    {
        /// <summary>
        /// Public so code outside the class can store the cookie for a connection; it holds zero
        /// until something assigns it.
        /// </summary>
        public int m_dwCookie;

        /// <summary>
        /// Internal, so only code in this assembly can create a sink.
        /// </summary>
        internal __WPMapPreviewer_SinkHelper()
        {
            m_dwCookie = 0;
        }
    }


    /// <summary>
    /// The connection point and sink list stay null after construction and are set only when Init
    /// runs, so code using them must run after Init.
    /// </summary>
    internal sealed class __WPMapPreviewer_EventProvider : __WPMapPreviewer_Event, System.IDisposable
    {
        private System.Runtime.InteropServices.ComTypes.IConnectionPointContainer m_ConnectionPointContainer;
        /// <summary>
        /// Untyped list, so any object can be added and items must be cast when read back.
        /// </summary>
        private System.Collections.ArrayList m_aEventSinkHelpers;
        private System.Runtime.InteropServices.ComTypes.IConnectionPoint m_ConnectionPoint;

        /// <summary>
        /// Builds the event interface ID from 16 bytes, asks the container for its connection point
        /// and starts an empty sink list. If the container has no matching connection point, the
        /// failing result surfaces as an exception and the sink list is not created.
        /// </summary>
        private void Init()
        {
            System.Runtime.InteropServices.ComTypes.IConnectionPoint connectionPoint = null;
            // The Guid byte-array constructor needs exactly 16 bytes, otherwise it throws.
            System.Guid eventsInterfaceId = new System.Guid(new byte[]
            {
                162, 7, 225, 65, 243, 106, 80, 64,
                160, 224, 177, 124, 102, 32, 159, 59
            });
            m_ConnectionPointContainer.FindConnectionPoint(ref eventsInterfaceId, out connectionPoint);
            m_ConnectionPoint = connectionPoint;
            m_aEventSinkHelpers = new System.Collections.ArrayList();
        }

        /// <summary>
        /// The cast throws InvalidCastException if the object does not implement
        /// IConnectionPointContainer, so a wrong object fails here and not later in Init.
        /// </summary>
        public __WPMapPreviewer_EventProvider(object connectionPointContainer)
        {
            m_ConnectionPointContainer = (System.Runtime.InteropServices.ComTypes.IConnectionPointContainer)connectionPointContainer;
        }

        /// <summary>
        /// Tells the runtime to skip finalization for this instance; nothing else is done here.
        /// </summary>
        public void Dispose()
        {
            System.GC.SuppressFinalize(this);
        }
    }


    /// <summary>
    /// Because the class is ComImport with this CLSID, constructing it with new makes the runtime
    /// create the registered native COM object, and the ComSourceInterfaces string lists its event
    /// interface, ended by two null characters.
    /// </summary>
    [System.Runtime.InteropServices.ComImport]
    [System.Runtime.InteropServices.Guid("71626B9B-144F-49FD-8D83-FFF58D67571E")]
    [System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FControl)]
    [System.Runtime.InteropServices.ComSourceInterfaces("MapPreviewer.__WPMapPreviewer\0\0")]
    [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
    public class WPMapPreviewerClass : _WPMapPreviewer, MapPreviewer.WPMapPreviewer, __WPMapPreviewer_Event
    {
        /// <summary>
        /// Each extern member carries the same DispId as the matching _WPMapPreviewer member, so
        /// late-bound and early-bound calls reach the same native method.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610809344)]
        public virtual extern void InitOpenGL();

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610809347)]
        public virtual extern void LoadModels();

        /// <summary>
        /// The int is marshalled in and may be written back, so the caller's variable can change
        /// after the call.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610809352)]
        public virtual extern void EnableOpenGL([System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out()] ref int ghDC);

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610809353)]
        public virtual extern void DisableOpenGL();

        /// <summary>
        /// DoObjects is optional and defaults to true when a late-bound caller leaves it out;
        /// because it is ref, the native side may also overwrite it.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610809354)]
        public virtual extern void BuildMap([System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out()][System.Runtime.InteropServices.DefaultParameterValue(true)][System.Runtime.InteropServices.Optional()] ref bool DoObjects);

        /// <summary>
        /// All four arguments are passed by reference in both directions, so callers must pass
        /// variables, not literals, and should expect new values afterwards.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610809356)]
        public virtual extern void PutMan([System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out()] ref double X, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out()] ref double Y, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out()] ref byte Color, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out()] ref double height);

        /// <summary>
        /// Six by-reference doubles, each marshalled in and back out like PutMan's.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610809357)]
        public virtual extern void PutMod([System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out()] ref double X, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out()] ref double Y, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out()] ref double scl, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out()] ref double colR, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out()] ref double colG, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out()] ref double colB);

        /// <summary>
        /// The file name is marshalled as a BSTR both ways, so the string variable may be replaced
        /// by the native side.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1610809362)]
        public virtual extern void LoadMap([System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out()][System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string FileName);
    }


    /// <summary>
    /// Dual and dispatchable, so the interface can be called through its vtable or through
    /// IDispatch by DispId.
    /// </summary>
    [System.Runtime.InteropServices.ComImport]
    [System.Runtime.InteropServices.Guid("16BB2D59-61DB-49E0-8EF5-580E8DED519F")]
    [System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden | System.Runtime.InteropServices.TypeLibTypeFlags.FDual | System.Runtime.InteropServices.TypeLibTypeFlags.FNonExtensible | System.Runtime.InteropServices.TypeLibTypeFlags.FDispatchable)]
    public interface _WPMapPreviewer
    {
        /// <summary>
        /// For vtable calls the native object matches slots by member order, so reordering,
        /// inserting or removing members here would send calls to the wrong native method.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809344)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void InitOpenGL();

        [System.Runtime.InteropServices.DispId(1610809347)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void LoadModels();

        [System.Runtime.InteropServices.DispId(1610809352)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void EnableOpenGL([System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out()] ref int ghDC);

        [System.Runtime.InteropServices.DispId(1610809353)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void DisableOpenGL();

        /// <summary>
        /// Same optional default of true as the class member, applied when a late-bound caller
        /// omits the argument.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809354)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void BuildMap([System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out()][System.Runtime.InteropServices.DefaultParameterValue(true)][System.Runtime.InteropServices.Optional()] ref bool DoObjects);

        [System.Runtime.InteropServices.DispId(1610809356)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void PutMan([System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out()] ref double X, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out()] ref double Y, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out()] ref byte Color, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out()] ref double height);

        [System.Runtime.InteropServices.DispId(1610809357)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void PutMod([System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out()] ref double X, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out()] ref double Y, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out()] ref double scl, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out()] ref double colR, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out()] ref double colG, [System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out()] ref double colB);

        /// <summary>
        /// Last vtable member; any new member has to be added after it to keep the earlier slots
        /// unchanged.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1610809362)]
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        void LoadMap([System.Runtime.InteropServices.In, System.Runtime.InteropServices.Out()][System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] ref string FileName);
    }
}
