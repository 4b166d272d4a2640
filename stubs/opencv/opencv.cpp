// Stand-in for OpenCV 1.0's DLLs (cxcore100.dll, cv100.dll, highgui100.dll), which OpenCVLib's
// dllmap points here. It links Debian's OpenCV 4.6, so that what 4.6 still exports through its C
// API resolves through this library, and gives here, with OpenCV 1.0's C signatures, what 4.6
// lacks or does otherwise, handing on to 4.6's C++ API.
#include <dlfcn.h>
#include <algorithm>
#include <string>
#include <vector>
#include <opencv2/core.hpp>
#include <opencv2/core/core_c.h>
#include <opencv2/imgproc/types_c.h>
#include <opencv2/objdetect.hpp>
#include <opencv2/optflow/motempl.hpp>
#include <opencv2/videoio.hpp>

// The function of that name in the OpenCV 4.6 libraries that this one links.
#define OPENCV46(name) ((decltype(&name))dlsym(RTLD_NEXT, #name))

namespace {

// A video source and the header of its last frame.
struct Capture
{
    cv::VideoCapture video;
    cv::Mat frame;
    IplImage image;
};

Capture* Open(Capture* capture)
{
    if (capture->video.isOpened()) return capture;
    delete capture;
    return nullptr;
}

}

extern "C" {

// OpenCV 1.0 did nothing for a window that doesn't exist; 4.6 throws.
void cvDestroyWindow(const char* name)
{
    try { OPENCV46(cvDestroyWindow)(name); } catch (const cv::Exception&) {}
}

// Loads a Haar cascade file (a Windows path's "\" read as "/"); NULL when it can't.
void* cvLoad(const char* filename, CvMemStorage*, const char*, const char**)
{
    std::string path(filename);
    std::replace(path.begin(), path.end(), '\\', '/');
    auto* cascade = new cv::CascadeClassifier();
    try {
        if (cascade->load(path)) return cascade;
    } catch (const cv::Exception&) {}
    delete cascade;
    return nullptr;
}

// The objects that the cascade finds, as a sequence of CvRect in storage.
CvSeq* cvHaarDetectObjects(const CvArr* image, void* cascade, CvMemStorage* storage,
                           double scale_factor, int min_neighbors, int flags, CvSize min_size)
{
    std::vector<cv::Rect> found;
    static_cast<cv::CascadeClassifier*>(cascade)->detectMultiScale(
        cv::cvarrToMat(image), found, scale_factor, min_neighbors, flags, cv::Size(min_size.width, min_size.height));
    CvSeq* seq = cvCreateSeq(0, sizeof(CvSeq), sizeof(CvRect), storage);
    for (const cv::Rect& r : found) {
        CvRect rect = cvRect(r.x, r.y, r.width, r.height);
        cvSeqPush(seq, &rect);
    }
    return seq;
}

void cvUpdateMotionHistory(const CvArr* silhouette, CvArr* mhi, double timestamp, double duration)
{
    cv::Mat history = cv::cvarrToMat(mhi);
    cv::motempl::updateMotionHistory(cv::cvarrToMat(silhouette), history, timestamp, duration);
}

void cvCalcMotionGradient(const CvArr* mhi, CvArr* mask, CvArr* orientation,
                          double delta1, double delta2, int aperture_size)
{
    cv::Mat maskMat = cv::cvarrToMat(mask), orientationMat = cv::cvarrToMat(orientation);
    cv::motempl::calcMotionGradient(cv::cvarrToMat(mhi), maskMat, orientationMat, delta1, delta2, aperture_size);
}

double cvCalcGlobalOrientation(const CvArr* orientation, const CvArr* mask, const CvArr* mhi,
                               double timestamp, double duration)
{
    return cv::motempl::calcGlobalOrientation(cv::cvarrToMat(orientation), cv::cvarrToMat(mask),
                                              cv::cvarrToMat(mhi), timestamp, duration);
}

// The motion's connected components, as a sequence of CvConnectedComp in storage; seg_mask gets
// each pixel's component number (1 and up).
CvSeq* cvSegmentMotion(const CvArr* mhi, CvArr* seg_mask, CvMemStorage* storage,
                       double timestamp, double seg_thresh)
{
    cv::Mat segmask = cv::cvarrToMat(seg_mask);
    std::vector<cv::Rect> rects;
    cv::motempl::segmentMotion(cv::cvarrToMat(mhi), segmask, rects, timestamp, seg_thresh);
    CvSeq* seq = cvCreateSeq(0, sizeof(CvSeq), sizeof(CvConnectedComp), storage);
    for (size_t i = 0; i < rects.size(); i++) {
        const cv::Rect& r = rects[i];
        CvConnectedComp comp = {};
        comp.area = cv::countNonZero(segmask(r) == (double)(i + 1));
        comp.value = cvRealScalar((double)(i + 1));
        comp.rect = cvRect(r.x, r.y, r.width, r.height);
        cvSeqPush(seq, &comp);
    }
    return seq;
}

// 4.6 exports the capture functions but its file capture gives NULL; these are on VideoCapture.
void* cvCreateCameraCapture(int index)
{
    auto* capture = new Capture();
    capture->video.open(index);
    return Open(capture);
}

void* cvCreateFileCapture(const char* filename)
{
    auto* capture = new Capture();
    capture->video.open(filename);
    return Open(capture);
}

int cvGrabFrame(void* capture)
{
    return capture && static_cast<Capture*>(capture)->video.grab() ? 1 : 0;
}

IplImage* cvRetrieveFrame(void* capture)
{
    auto* c = static_cast<Capture*>(capture);
    if (!c || !c->video.retrieve(c->frame) || c->frame.empty()) return nullptr;
    c->image = cvIplImage(c->frame);
    return &c->image;
}

void cvReleaseCapture(void** capture)
{
    if (!capture) return;
    delete static_cast<Capture*>(*capture);
    *capture = nullptr;
}

}
