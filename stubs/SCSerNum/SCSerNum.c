/* Stand-in for SCSerNum.dll, the native library through which 013 (SceyeRegisterApp) writes a new
 * type and serial number string ("SC_53S_1000_2345") into the camera:
 *     void WriteSerialNumber(int iSecurityCode, const unsigned char *strSerialnumber, int iLength, int *ErrorCode)
 * The camera here is the simulated camera (stubs/SimulatedCamera) in the calling Mono process: the new
 * string goes to its public SerialNumberString through Mono's embedding API, so the camera shows the
 * new type and serial (at the latest after a reconnect).
 * ErrorCode: 0 written; 1 wrong security code (the caller sends a multiple of 1901); 2 no serial number
 * string "SC_" + 2 digits + type letter + "_NNNN_NNNN"; 3 no camera plugged in; 4 camera not reachable. */
#include <ctype.h>
#include <string.h>

typedef struct _MonoObject MonoObject;
typedef struct _MonoDomain MonoDomain;
typedef struct _MonoAssembly MonoAssembly;
typedef struct _MonoImage MonoImage;
typedef struct _MonoClass MonoClass;
typedef struct _MonoMethod MonoMethod;
typedef struct _MonoString MonoString;

/* Mono's embedding API, exported by the runtime that loaded this library */
extern void mono_assembly_foreach(void (*func)(void *assembly, void *user_data), void *user_data);
extern MonoImage *mono_assembly_get_image(MonoAssembly *assembly);
extern MonoClass *mono_class_from_name(MonoImage *image, const char *name_space, const char *name);
extern MonoMethod *mono_class_get_method_from_name(MonoClass *klass, const char *name, int param_count);
extern MonoObject *mono_runtime_invoke(MonoMethod *method, void *obj, void **params, MonoObject **exc);
extern MonoString *mono_string_new(MonoDomain *domain, const char *text);
extern MonoDomain *mono_domain_get(void);
extern void *mono_object_unbox(MonoObject *obj);

static void find_camera(void *assembly, void *user_data)
{
    MonoClass **found = user_data;
    if (!*found)
        *found = mono_class_from_name(mono_assembly_get_image(assembly), "SC_MVCAM1Lib", "SimulatedCamera");
}

static int is_serial_string(const char *s)
{
    static const char pattern[] = "SC_99A_9999_9999";
    if (strlen(s) != sizeof pattern - 1) return 0;
    for (size_t i = 0; pattern[i]; i++) {
        char p = pattern[i];
        if (p == '9' ? !isdigit((unsigned char)s[i]) : p == 'A' ? !isupper((unsigned char)s[i]) : s[i] != p) return 0;
    }
    return 1;
}

__attribute__((visibility("default")))
void WriteSerialNumber(int iSecurityCode, const unsigned char *strSerialnumber, int iLength, int *ErrorCode)
{
    char serial[64];
    if (iSecurityCode <= 0 || iSecurityCode % 1901 != 0) { *ErrorCode = 1; return; }
    if (!strSerialnumber || iLength <= 0 || iLength >= (int)sizeof serial) { *ErrorCode = 2; return; }
    memcpy(serial, strSerialnumber, iLength);
    serial[iLength] = 0;
    if (!is_serial_string(serial)) { *ErrorCode = 2; return; }

    MonoClass *camera = NULL;
    mono_assembly_foreach(find_camera, &camera);
    MonoMethod *plugged = camera ? mono_class_get_method_from_name(camera, "get_IsPlugged", 0) : NULL;
    MonoMethod *write = camera ? mono_class_get_method_from_name(camera, "set_SerialNumberString", 1) : NULL;
    if (!plugged || !write) { *ErrorCode = 4; return; }

    MonoObject *exc = NULL;
    MonoObject *on = mono_runtime_invoke(plugged, NULL, NULL, &exc);
    if (exc || !on) { *ErrorCode = 4; return; }
    if (!*(unsigned char *)mono_object_unbox(on)) { *ErrorCode = 3; return; }

    void *args[1] = { mono_string_new(mono_domain_get(), serial) };
    mono_runtime_invoke(write, NULL, args, &exc);
    *ErrorCode = exc ? 4 : 0;
}
