/* Stand-in for comctl32.dll's DllGetVersion, which i2.Windows.Forms (026) asks for the common
 * controls version: it reports version 6.0, the version that draws sort arrows from header item
 * format flags. */
#include <stdint.h>

typedef struct { uint32_t cbSize, dwMajorVersion, dwMinorVersion, dwBuildNumber, dwPlatformID; } DLLVERSIONINFO;

int32_t DllGetVersion(DLLVERSIONINFO *info)
{
	if (info == 0 || info->cbSize < sizeof(DLLVERSIONINFO))
		return (int32_t)0x80070057; /* E_INVALIDARG */
	info->dwMajorVersion = 6;
	info->dwMinorVersion = 0;
	info->dwBuildNumber = 0;
	info->dwPlatformID = 2; /* DLLVER_PLATFORM_NT */
	return 0;
}
