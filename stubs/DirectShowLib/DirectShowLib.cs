// STAND-IN: the DirectShowLib members 001's StaticClass.SetupCameraProperties calls. There is no
// DirectShow here: no video input device is listed, so the camera settings are skipped.
using System;
using System.Runtime.InteropServices.ComTypes;

namespace DirectShowLib
{
    public static class FilterCategory
    {
        public static readonly Guid VideoInputDevice = new Guid("860BB310-5D01-11D0-BD3B-00A0C911CE86");
    }

    public class DsDevice
    {
        public IMoniker Mon { get; private set; }

        /// <summary>The devices of a category: none on this machine.</summary>
        public static DsDevice[] GetDevicesOfCat(Guid filterCategory) { return new DsDevice[0]; }
    }

    public enum VideoProcAmpProperty
    {
        Brightness = 0,
        Contrast = 1,
        Sharpness = 4,
        Gamma = 5,
        BacklightCompensation = 8,
    }

    [Flags]
    public enum VideoProcAmpFlags
    {
        Manual = 2,
    }

    public interface IAMVideoProcAmp
    {
        int GetRange(VideoProcAmpProperty property, out int min, out int max, out int steppingDelta, out int defaultValue, out VideoProcAmpFlags flags);
        int Set(VideoProcAmpProperty property, int value, VideoProcAmpFlags flags);
        int Get(VideoProcAmpProperty property, out int value, out VideoProcAmpFlags flags);
    }
}
