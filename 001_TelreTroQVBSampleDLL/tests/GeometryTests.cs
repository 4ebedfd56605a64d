/*
 * Checks in one xUnit test the perimeter and area of rectangles and squares and the derived
 * measures of a circle.
 */
using Xunit;

namespace TelreTro.QVB.SampleDLL.Tests
{
    public class GeometryTests
    {
        [Fact]
        public void ShapesGiveAreaAndPerimeter()
        {
            Assert.Equal(14, new Rectangle(3, 4).Perimeter());
            Assert.Equal(12, new Rectangle(3, 4).Area());
            Assert.Equal(20, new Square(5).Perimeter());
            Assert.Equal(25, new Square(5).Area());
            Circle circle = new Circle(3);
            Assert.Equal(6, circle.Diameter);
            // Precision 2 rounds both values, so 2π·3 ≈ 18.8496 matches 18.85.
            Assert.Equal(18.85, circle.Circumference(), 2);
            Assert.Equal(28.27, circle.Area(), 2);
            // Setting the diameter updates the radius as well.
            circle.Diameter = 10;
            Assert.Equal(5, circle.Radius);
        }
    }
}
