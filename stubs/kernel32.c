/* Stand-in for kernel32's GetDriveTypeA, which Mono can't reach on Linux. Built as libkernel32.so
   beside the program: 3 (fixed) for a folder that exists, 1 (no root) otherwise. */
#include <sys/stat.h>

int GetDriveTypeA(const char *path)
{
    struct stat st;
    if (path != 0 && stat(path, &st) == 0 && S_ISDIR(st.st_mode))
        return 3;
    return 1;
}
