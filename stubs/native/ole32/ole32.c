/* Stands in for ole32.dll (Windows COM runtime) under Mono: a process-wide table of registered class
   objects. Registering holds a reference on the class object until it is revoked; only this process
   can ask for it (CoGetClassObject), since there is no COM service here. */
#include <pthread.h>
#include <stddef.h>
#include <string.h>

#define S_OK 0
#define E_INVALIDARG ((int)0x80070057)
#define E_OUTOFMEMORY ((int)0x8007000E)
#define CO_E_OBJNOTREG ((int)0x800401FB)
#define REGDB_E_CLASSNOTREG ((int)0x80040154)
#define MAX_CLASSES 64

typedef struct { void *QueryInterface, *AddRef_, *Release_; } IUnknownVtbl;
typedef struct { const IUnknownVtbl *lpVtbl; } IUnknown;
typedef unsigned long (*RefFn)(IUnknown *);
typedef int (*QueryFn)(IUnknown *, const void *, void **);

static struct { IUnknown *obj; int cookie; unsigned char clsid[16]; } classes[MAX_CLASSES];
static int next_cookie = 1;
static pthread_mutex_t lock = PTHREAD_MUTEX_INITIALIZER;

int CoRegisterClassObject(const void *rclsid, IUnknown *pUnk, int dwClsContext, int flags, int *lpdwRegister)
{
    (void)dwClsContext; (void)flags;
    if (rclsid == NULL || pUnk == NULL || lpdwRegister == NULL) return E_INVALIDARG;
    int result = E_OUTOFMEMORY;
    pthread_mutex_lock(&lock);
    for (int i = 0; i < MAX_CLASSES; i++)
        if (classes[i].obj == NULL) {
            classes[i].obj = pUnk;
            classes[i].cookie = *lpdwRegister = next_cookie++;
            memcpy(classes[i].clsid, rclsid, 16);
            ((RefFn)pUnk->lpVtbl->AddRef_)(pUnk);
            result = S_OK;
            break;
        }
    pthread_mutex_unlock(&lock);
    return result;
}

int CoRevokeClassObject(int dwRegister)
{
    IUnknown *obj = NULL;
    pthread_mutex_lock(&lock);
    for (int i = 0; i < MAX_CLASSES; i++)
        if (classes[i].obj != NULL && classes[i].cookie == dwRegister) {
            obj = classes[i].obj;
            classes[i].obj = NULL;
            break;
        }
    pthread_mutex_unlock(&lock);
    if (obj == NULL) return CO_E_OBJNOTREG;
    ((RefFn)obj->lpVtbl->Release_)(obj);
    return S_OK;
}

/* The interface riid of the class object registered for rclsid. */
int CoGetClassObject(const void *rclsid, int dwClsContext, void *pServerInfo, const void *riid, void **ppv)
{
    (void)dwClsContext; (void)pServerInfo;
    if (rclsid == NULL || riid == NULL || ppv == NULL) return E_INVALIDARG;
    *ppv = NULL;
    IUnknown *obj = NULL;
    pthread_mutex_lock(&lock);
    for (int i = 0; i < MAX_CLASSES && obj == NULL; i++)
        if (classes[i].obj != NULL && memcmp(classes[i].clsid, rclsid, 16) == 0) {
            obj = classes[i].obj;
            ((RefFn)obj->lpVtbl->AddRef_)(obj);
        }
    pthread_mutex_unlock(&lock);
    if (obj == NULL) return REGDB_E_CLASSNOTREG;
    int result = ((QueryFn)obj->lpVtbl->QueryInterface)(obj, riid, ppv);
    ((RefFn)obj->lpVtbl->Release_)(obj);
    return result;
}
