// The control's event dispinterface, its managed event interface and the coclass interface, which
// the types in MapPreviewer.cs implement. They describe an ActiveX control (WPMapPreviewer) that is
// not registered here and cannot run under Mono.
namespace MapPreviewer
{
    [System.Runtime.InteropServices.ComImport]
    [System.Runtime.InteropServices.Guid("41E107A2-6AF3-4050-A0E0-B17C66209F3B")]
    [System.Runtime.InteropServices.InterfaceType(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIDispatch)]
    [System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden | System.Runtime.InteropServices.TypeLibTypeFlags.FDispatchable)]
    public interface __WPMapPreviewer
    {
    }

    [System.Runtime.InteropServices.ComVisible(false)]
    [System.Runtime.InteropServices.ComEventInterface(typeof(__WPMapPreviewer), typeof(__WPMapPreviewer_EventProvider))]
    [System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
    public interface __WPMapPreviewer_Event
    {
    }

    [System.Runtime.InteropServices.ComImport]
    [System.Runtime.InteropServices.Guid("16BB2D59-61DB-49E0-8EF5-580E8DED519F")]
    [System.Runtime.InteropServices.CoClass(typeof(WPMapPreviewerClass))]
    public interface WPMapPreviewer : _WPMapPreviewer, __WPMapPreviewer_Event
    {
    }
}
