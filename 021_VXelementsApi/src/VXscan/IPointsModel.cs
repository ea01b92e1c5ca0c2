namespace VXelementsApi.VXscan
{
    public interface IPointsModel
    {
        /// <summary>
        /// The points model vertices
        /// </summary>
        float[,] Vertex
        {
            get;
        }

        /// <summary>
        /// The points model vertices normals
        /// </summary>
        float[,] Normal
        {
            get;
        }
    }
}
