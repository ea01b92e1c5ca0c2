namespace VXelementsApi.VXscan
{
    public interface ITriangleModel
    {
        /// <summary>
        /// The triangulated model vertices
        /// </summary>
        float[,] Vertex
        {
            get;
        }

        /// <summary>
        /// The triangulated model vertices normals
        /// </summary>
        float[,] Normal
        {
            get;
        }
        
        /// <summary>
        /// The model triangles array.
        /// </summary>
        uint[,] Triangles
        {
            get;
        }
    }
}
