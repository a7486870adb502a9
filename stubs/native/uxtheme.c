/* Stand-in for Windows' uxtheme.dll (visual styles), a plain stand-in: SetWindowTheme, which
   Frm_Thanks calls to give its list view the Explorer style, does nothing and returns 0 (S_OK). */
int SetWindowTheme(void *hwnd, const char *sub_app_name, const char *sub_id_list)
{
    (void)hwnd; (void)sub_app_name; (void)sub_id_list;
    return 0;
}
