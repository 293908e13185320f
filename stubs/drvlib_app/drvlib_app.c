/* Stand-in for the device's driver library drvlib_app.dll: reports the soft reset
   request on standard output instead of resetting. */
#include <stdio.h>

void Set_SoftReset(int clean)
{
    printf("Set_SoftReset(%d): soft reset requested\n", clean);
    fflush(stdout);
}
