/*
 * Plain geometry value classes for rectangles, squares and circles. Each has instance methods that
 * compute from the stored dimensions, and static overloads that take the dimensions as arguments
 * and apply the same formula without an object. Circle keeps its radius and diameter consistent by
 * having each setter recompute the other. No input is validated, so negative or NaN dimensions
 * pass straight into the results.
 */
using System;

namespace TelreTro.QVB.SampleDLL
{
    public class Rectangle
    {
        private double _Width;
        public double Width
        {
            get { return _Width; }
            set { _Width = value; }
        }

        private double _Height;
        public double Height
        {
            get { return _Height; }
            set { _Height = value; }
        }

        public Rectangle()
        {
            this.Width = 0;
            this.Height = 0;
        }

        public Rectangle(double width, double height)
        {
            this.Width = 0;
            this.Height = 0;
            // The fields end up holding width and height exactly as given, with no range check, so
            // (3, -4) is kept as is.
            _Width = width;
            _Height = height;
        }

        public double Perimeter()
        {
            // Example: width 3 and height 4 give 6 + 8 = 14.
            double value = (this.Width * 2) + (this.Height * 2);
            return value;
        }

        public static double Perimeter(double width, double height)
        {
            double value = (width * 2) + (height * 2);
            return value;
        }

        public double Area()
        {
            // Width 3 and height 4 give 12.
            double value = this.Width * this.Height;
            return value;
        }

        public static double Area(double width, double height)
        {
            double value = (width * height);
            return value;
        }
    }

    public class Square
    {
        private double _Length;
        public double Length
        {
            get { return _Length; }
            set { _Length = value; }
        }

        public Square()
        {
            this.Length = 0;
        }

        public Square(double length)
        {
            this.Length = 0;
            _Length = length;
        }

        public double Perimeter()
        {
            // Length 5 gives 20.
            double value = (this.Length * 4);
            return value;
        }

        public static double Perimeter(double length)
        {
            double value = (length * 4);
            return value;
        }

        public double Area()
        {
            // Math.Pow with exponent 2 gives the same value as the static overload's length *
            // length; length 5 gives 25.
            double value = Math.Pow(this.Length, 2);
            return value;
        }

        public static double Area(double length)
        {
            double value = (length * length);
            return value;
        }
    }

    public class Circle
    {
        public const double Pi = 3.141592653589793;

        private double _Radius;
        /// <summary>
        /// The diameter is stored alongside the radius, and both property setters update both
        /// fields, so they stay in a 2:1 ratio.
        /// </summary>
        private double _Diameter;
        public double Radius
        {
            get
            {
                double value = _Radius;
                return value;
            }
            set
            {
                _Radius = value;
                // Setting radius 3 stores diameter 6.
                _Diameter = _Radius * 2;
            }
        }

        public double Diameter
        {
            get
            {
                double value = _Diameter;
                return value;
            }
            set
            {
                _Diameter = value;
                // Setting diameter 5 stores radius 2.5.
                _Radius = _Diameter / 2;
            }
        }

        public Circle()
        {
            _Radius = 0;
            _Diameter = 0;
        }

        public Circle(double radius)
        {
            _Radius = 0;
            _Diameter = 0;
            // This goes through the Radius setter, so the diameter is filled in as well; radius 3
            // leaves diameter 6.
            Radius = radius;
        }

        public double Circumference()
        {
            // Radius 1 gives about 6.283.
            double value = (Pi * _Radius * 2);
            return value;
        }

        public static double Circumference(double radius)
        {
            double value = (Pi * radius * 2);
            return value;
        }

        public double Area()
        {
            // Radius 2 gives Pi * 4, about 12.566.
            double value = (Pi * Math.Pow(Radius, 2));
            return value;
        }

        public static double Area(double radius)
        {
            double value = (Pi * Math.Pow(radius, 2));
            return value;
        }
    }
}
