/* Stand-in for Windows' uxtheme.dll, of which FormLog's MyMonthCalendar calls SetWindowTheme to turn
 * off visual styles. Mono's controls have no visual styles to turn off, so it only answers S_OK. */
int SetWindowTheme(void *hwnd, const void *subAppName, const void *subIdList)
{
    return 0;
}
