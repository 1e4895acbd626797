// Stand-in for AeccDOT02.arx, the native Civil 3D module that 001 calls through DllImport for the horizontal
// elements of an alignment. As the ARX reads the alignment from the host's drawing, this library asks the host
// (the stand-in, running on Mono) for the alignment's elements through Mono's embedding API, then works out each
// element's station, length, signed radius and start and end directions.
#include <dlfcn.h>
#include <cmath>
#include <cstdint>

typedef void* (*ImageLoaded)(const char*);
typedef void* (*ClassFromName)(void*, const char*, const char*);
typedef void* (*MethodFromName)(void*, const char*, int);
typedef void* (*DomainGet)();
typedef void* (*StringNew)(void*, const char*);
typedef void* (*RuntimeInvoke)(void*, void*, void**, void**);
typedef uintptr_t (*ArrayLength)(void*);
typedef char* (*ArrayAddr)(void*, int, uintptr_t);

template <typename T> static T Fn(const char* name) { return (T)dlsym(RTLD_DEFAULT, name); }

// The host's elements of the alignment named in the site: its starting station, then per element the type (0 line,
// 1 arc), start x, y, end x, y, centre x, y and signed radius (positive turns left). Returns the element count, or
// -1 when the host or the alignment is not there.
static int HostElements(const char* site, const char* alignment, const double** data, double* startStation)
{
    void* image = Fn<ImageLoaded>("mono_image_loaded")("Civil3D");
    if (!image) return -1;
    void* cls = Fn<ClassFromName>("mono_class_from_name")(image, "Civil3DStandIn", "AeccDOT02Host");
    void* method = cls ? Fn<MethodFromName>("mono_class_get_method_from_name")(cls, "HorizontalElements", 2) : nullptr;
    if (!method) return -1;
    void* domain = Fn<DomainGet>("mono_domain_get")();
    StringNew stringNew = Fn<StringNew>("mono_string_new");
    void* args[2] = { stringNew(domain, site ? site : ""), stringNew(domain, alignment ? alignment : "") };
    void* exception = nullptr;
    void* array = Fn<RuntimeInvoke>("mono_runtime_invoke")(method, nullptr, args, &exception);
    if (exception || !array) return -1;
    uintptr_t length = Fn<ArrayLength>("mono_array_length")(array);
    const double* values = (const double*)Fn<ArrayAddr>("mono_array_addr_with_size")(array, sizeof(double), 0);
    *startStation = values[0];
    *data = values + 1;
    return (int)((length - 1) / 8);
}

extern "C" {

static double Angle(double fromX, double fromY, double toX, double toY) { return std::atan2(toY - fromY, toX - fromX); }

// Fills ptr with 11 doubles per element from index 2: [0] type, [1] start station, [2] length, [5] signed radius,
// [7] start direction and [8] end direction (radians, counter-clockwise from east); returns the element count.
int cgsa_c3d_gethelem2_dotNET(const char* site, const char* alignment, double* ptr)
{
    const double* e;
    double station;
    int count = HostElements(site, alignment, &e, &station);
    for (int i = 0; i < count; i++, e += 8)
    {
        double* r = ptr + 2 + i * 11;
        double length, start, end;
        if (e[0] == 0)
        {
            length = std::hypot(e[3] - e[1], e[4] - e[2]);
            start = end = Angle(e[1], e[2], e[3], e[4]);
        }
        else
        {
            double radius = std::fabs(e[7]), turn = e[7] > 0 ? M_PI / 2 : -M_PI / 2;
            double chord = std::hypot(e[3] - e[1], e[4] - e[2]);
            length = radius * 2 * std::asin(std::fmin(1.0, chord / (2 * radius)));
            start = Angle(e[5], e[6], e[1], e[2]) + turn;
            end = Angle(e[5], e[6], e[3], e[4]) + turn;
        }
        r[0] = e[0];
        r[1] = station;
        r[2] = length;
        r[5] = e[0] == 0 ? 0 : e[7];
        r[7] = start;
        r[8] = end;
        station += length;
    }
    return count;
}

}
