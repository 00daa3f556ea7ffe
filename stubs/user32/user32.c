/* Stand-in for the Win32 function SetFocus of user32.dll, which the plug-ins call through a
   Declare: built into libuser32.so beside the binaries. It records the handle given the focus
   and returns the one that had it. */
void *SetFocus(void *hWnd)
{
    static void *focused;
    void *previous = focused;
    focused = hWnd;
    return previous;
}
