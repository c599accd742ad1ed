namespace CheckWordBigram.My.Resources
{
    /// <summary>
    /// The strings of Resource1.resx.
    /// </summary>
    internal class Resource1
    {
        private static System.Resources.ResourceManager resourceMan;

        internal static System.Resources.ResourceManager ResourceManager
        {
            get
            {
                if (resourceMan == null)
                {
                    resourceMan = new System.Resources.ResourceManager("CheckWordBigram.My.Resources.Resource1", typeof(Resource1).Assembly);
                }
                return resourceMan;
            }
        }

        /// <summary>
        /// The expected listing of the WordBigram folder.
        /// </summary>
        internal static string Data
        {
            get { return ResourceManager.GetString("Data"); }
        }
    }
}
