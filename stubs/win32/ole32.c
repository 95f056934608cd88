/* Stand-in for Windows' ole32.dll: a table of class objects within this process, holding only the
 * functions that ExeCOMServer calls, plus CoGetClassObject for a client. */
#include <pthread.h>
#include <stdint.h>
#include <string.h>

typedef int32_t HRESULT;
typedef struct { uint32_t d1; uint16_t d2, d3; uint8_t d4[8]; } GUID;
typedef struct IUnknown IUnknown;
typedef struct {
    HRESULT (*QueryInterface)(IUnknown *self, const GUID *iid, void **ppv);
    uint32_t (*AddRef)(IUnknown *self);
    uint32_t (*Release)(IUnknown *self);
} IUnknownVtbl;
struct IUnknown { const IUnknownVtbl *vtbl; };

#define S_OK 0
#define E_INVALIDARG ((HRESULT)0x80070057)
#define E_OUTOFMEMORY ((HRESULT)0x8007000E)
#define REGDB_E_CLASSNOTREG ((HRESULT)0x80040154)
#define REGCLS_SUSPENDED 4u
#define MAX_CLASSES 64

struct registration { int used; GUID clsid; IUnknown *object; int suspended; uint32_t cookie; };

static struct registration table[MAX_CLASSES];
static uint32_t next_cookie = 1;
static pthread_mutex_t table_lock = PTHREAD_MUTEX_INITIALIZER;

HRESULT CoRegisterClassObject(const GUID *clsid, IUnknown *object, uint32_t context, uint32_t flags, uint32_t *cookie)
{
    HRESULT hr = E_OUTOFMEMORY;
    (void)context;
    if (!clsid || !object || !cookie) return E_INVALIDARG;
    pthread_mutex_lock(&table_lock);
    for (int i = 0; i < MAX_CLASSES; i++) {
        if (table[i].used) continue;
        object->vtbl->AddRef(object);
        table[i] = (struct registration){1, *clsid, object, (flags & REGCLS_SUSPENDED) != 0, next_cookie++};
        *cookie = table[i].cookie;
        hr = S_OK;
        break;
    }
    pthread_mutex_unlock(&table_lock);
    return hr;
}

HRESULT CoResumeClassObjects(void)
{
    pthread_mutex_lock(&table_lock);
    for (int i = 0; i < MAX_CLASSES; i++) table[i].suspended = 0;
    pthread_mutex_unlock(&table_lock);
    return S_OK;
}

HRESULT CoRevokeClassObject(uint32_t cookie)
{
    IUnknown *object = NULL;
    pthread_mutex_lock(&table_lock);
    for (int i = 0; i < MAX_CLASSES; i++) {
        if (table[i].used && table[i].cookie == cookie) {
            object = table[i].object;
            memset(&table[i], 0, sizeof table[i]);
            break;
        }
    }
    pthread_mutex_unlock(&table_lock);
    if (!object) return E_INVALIDARG;
    object->vtbl->Release(object);
    return S_OK;
}

HRESULT CoGetClassObject(const GUID *clsid, uint32_t context, void *server_info, const GUID *iid, void **ppv)
{
    IUnknown *object = NULL;
    (void)context; (void)server_info;
    if (!clsid || !iid || !ppv) return E_INVALIDARG;
    *ppv = NULL;
    pthread_mutex_lock(&table_lock);
    for (int i = 0; i < MAX_CLASSES; i++) {
        if (table[i].used && !table[i].suspended && memcmp(&table[i].clsid, clsid, sizeof *clsid) == 0) {
            object = table[i].object;
            object->vtbl->AddRef(object);
            break;
        }
    }
    pthread_mutex_unlock(&table_lock);
    if (!object) return REGDB_E_CLASSNOTREG;
    HRESULT hr = object->vtbl->QueryInterface(object, iid, ppv);
    object->vtbl->Release(object);
    return hr;
}
