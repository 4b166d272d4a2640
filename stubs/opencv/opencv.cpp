// Stand-in for OpenCV 1.0's DLLs (cxcore100.dll, cv100.dll, highgui100.dll), which OpenCVLib's
// dllmap points here. It links Debian's OpenCV 4.6, so that what 4.6 still exports through its C
// API resolves through this library, and gives here what 4.6 lacks or does otherwise.
#include <dlfcn.h>
#include <opencv2/core.hpp>

// The function of that name in the OpenCV 4.6 libraries that this one links.
#define OPENCV46(name) ((decltype(&name))dlsym(RTLD_NEXT, #name))

extern "C" {

// OpenCV 1.0 did nothing for a window that doesn't exist; 4.6 throws.
void cvDestroyWindow(const char* name)
{
    try { OPENCV46(cvDestroyWindow)(name); } catch (const cv::Exception&) {}
}

}
