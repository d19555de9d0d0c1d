/* Stands in for ole32.dll (Windows) on Linux under Mono: CoTaskMemFree, which
 * basCommon.FncGetSpecialFolderPath calls on the item ID list from shell32's
 * SHGetSpecialFolderLocation. That stand-in hands out folder numbers, not memory, so
 * there is nothing to free. */
void CoTaskMemFree(int pv)
{
    (void)pv;
}
