/* Stands in for ole32.dll (Windows COM runtime) under Mono: a process-wide table of registered class
   objects. Registering holds a reference on the class object until it is revoked; nothing outside
   this process can ask for it, since there is no COM service here. */
#include <pthread.h>
#include <stddef.h>

#define S_OK 0
#define E_INVALIDARG ((int)0x80070057)
#define E_OUTOFMEMORY ((int)0x8007000E)
#define CO_E_OBJNOTREG ((int)0x800401FB)
#define MAX_CLASSES 64

typedef struct { void *QueryInterface, *AddRef_, *Release_; } IUnknownVtbl;
typedef struct { const IUnknownVtbl *lpVtbl; } IUnknown;
typedef unsigned long (*RefFn)(IUnknown *);

static struct { IUnknown *obj; int cookie; } classes[MAX_CLASSES];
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
