/*
 * Stamps a white bold italic caption ending in a random seven-digit number onto the top-left of a
 * bitmap, in place, and the two static wrappers below forward to the same routine.
 */
namespace Qt
{
    using System;
    using System.Drawing;

    namespace ImageDll
    {
        public class ImageDll
        {

            public static void ImageDllHandle(Bitmap VImage)
            {
                // Any failure, such as GDI+ refusing a bitmap with an indexed pixel format, is
                // swallowed, so callers get no signal.
                try
                {
                    // Random is seeded from the current millisecond (0–999), so calls within the
                    // same millisecond print the same number, and Next(1111111, 9999999) yields
                    // 1111111 to 9999998.
                    using (Graphics g = Graphics.FromImage(VImage))
                    using (Font font = new Font("微软雅黑", 24, FontStyle.Bold | FontStyle.Italic))
                    {
                        //Hander 自定义字符串
                        g.DrawString("插件演示:" + new Random(DateTime.Now.Millisecond).Next(1111111, 9999999).ToString(), font, Brushes.White, new PointF(10, 10));
                    }
                }
                //出错处理
                catch (System.Exception)
                {

                }
            }

        }

    }
}

// The names the client's two loaders look up: ImageColor.DllUse and QtGifHandler.SetQuality.
namespace RegisterDll
{
    public static class Register
    {
        /// <summary>
        /// Forwards unchanged, and the caller's bitmap is modified in place.
        /// </summary>
        public static void DllFunction(System.Drawing.Bitmap VImage) => global::Qt.ImageDll.ImageDll.ImageDllHandle(VImage);
    }
}

namespace QualityPlugin
{
    public static class Quality
    {
        public static void SetQuality(System.Drawing.Bitmap VImage) => global::Qt.ImageDll.ImageDll.ImageDllHandle(VImage);
    }
}
