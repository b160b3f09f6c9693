using System.Drawing;
using System.Reflection;
using Xunit;

public class PluginTests
{
    // Loads the plug-in the way the client does (by file, by type and member name) and checks it draws in place.
    [Theory]
    [InlineData("RegisterDll.Register", "DllFunction")]   // ImageColor.DllUse
    [InlineData("QualityPlugin.Quality", "SetQuality")]   // QtGifHandler.SetQuality
    public void LoaderNamesReachTheDemoPlugin(string typeName, string member)
    {
        var asm = Assembly.LoadFile(typeof(Qt.ImageDll.ImageDll).Assembly.Location);
        using (var bmp = new Bitmap(400, 80))
        {
            asm.GetType(typeName).InvokeMember(member, BindingFlags.Static | BindingFlags.Public | BindingFlags.InvokeMethod, null, null, new object[] { bmp });
            int lit = 0;
            for (int x = 0; x < bmp.Width; x++)
                for (int y = 0; y < bmp.Height; y++)
                    if (bmp.GetPixel(x, y).A > 0) lit++;
            Assert.True(lit > 0);
        }
    }
}
