// Stand-in for Triangle.NET (TriangleNet.Geometry): a 2D point with an id, and the vertex that the program keeps
// as the node of a result triangle.
namespace TriangleNet.Geometry
{
    public class Point
    {
        public Point() { }
        public Point(double x, double y) { X = x; Y = y; }
        public Point(double x, double y, int label) : this(x, y) { Label = label; }
        public int ID { get; set; }
        public double X { get; set; }
        public double Y { get; set; }
        public int Label { get; set; }
        public override string ToString() => $"[{ID}] {X} {Y}";
    }

    public class Vertex : Point
    {
        public Vertex() { }
        public Vertex(double x, double y) : base(x, y) { }
        public Vertex(double x, double y, int label) : base(x, y, label) { }
    }
}
