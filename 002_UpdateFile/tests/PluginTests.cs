using System.Drawing;
using Xunit;

public class PluginTests
{
    [Fact]
    public void DemoPluginDrawsOnTheImage()
    {
        using (var bmp = new Bitmap(400, 80))
        {
            Qt.ImageDll.ImageDll.ImageDllHandle(bmp);
            int lit = 0;
            for (int x = 0; x < bmp.Width; x++)
                for (int y = 0; y < bmp.Height; y++)
                    if (bmp.GetPixel(x, y).A > 0) lit++;
            Assert.True(lit > 0);
        }
    }
}
