/*
 * Checks by reflection that all 200 public static Bitmap properties of the resource class load as
 * 16 by 16 images, and that the two string resources hold their own names.
 */
using System.Drawing;
using System.Reflection;
using PelvaLor.Properties;
using Xunit;

namespace PelvaLor.Tests
{
    public class ResourcesTests
    {
        [Fact]
        public void EachPropertyReturnsItsBitmapOrItsString()
        {
            PropertyInfo[] properties = typeof(Resources).GetProperties(BindingFlags.Public | BindingFlags.Static);
            int bitmaps = 0;
            foreach (PropertyInfo property in properties)
            {
                if (property.PropertyType == typeof(Bitmap))
                {
                    Assert.Equal(new Size(16, 16), ((Bitmap)property.GetValue(null)).Size);
                    bitmaps++;
                }
            }
            // Adding or removing any bitmap changes this count.
            Assert.Equal(200, bitmaps);
            Assert.Equal("news", Resources.news);
            Assert.Equal("preview", Resources.preview);
        }
    }
}
