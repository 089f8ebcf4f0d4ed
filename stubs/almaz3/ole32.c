/* Stand-in for ole32's CoCreateInstance: no COM server is registered on this machine. The one
   object it hands out answers only IUnknown, so a class created by CLSID is never the key's. */
#include <string.h>
typedef struct { void **vtbl; } Unknown;
static const unsigned char IID_IUnknown[16] = {0,0,0,0, 0,0, 0,0, 0xC0,0,0,0,0,0,0,0x46};
static int QueryInterface(Unknown *self, const unsigned char *iid, void **out) {
    if (memcmp(iid, IID_IUnknown, 16) == 0) { *out = self; return 0; }
    *out = 0; return (int)0x80004002; /* E_NOINTERFACE */
}
static unsigned AddRef(Unknown *self) { return 1; }
static unsigned Release(Unknown *self) { return 1; }
static void *vtable[] = { (void *)QueryInterface, (void *)AddRef, (void *)Release };
static Unknown nothing = { vtable };
int CoCreateInstance(const void *clsid, void *outer, unsigned ctx, const unsigned char *iid, void **out) {
    return QueryInterface(&nothing, iid, out);
}
