namespace GISConversionTools
{
    /// <summary>
    /// A map projection; <see cref="Kinds"/> names the kind that a zone record's data belongs to.
    /// </summary>
    public class Projection
    {
        public enum Kinds
        {
            Lambert_Conic,
            Transverse_Mercator
        }
    }
}
