namespace CheckWordBigram.My
{
    /// <summary>
    /// What a VB project's My.MyProject gives, for the members this part calls.
    /// </summary>
    internal static class MyProject
    {
        private static readonly MyApplication application = new MyApplication();

        internal static MyApplication Application
        {
            get { return application; }
        }
    }
}
