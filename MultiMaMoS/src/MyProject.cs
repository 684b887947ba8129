namespace MultiMaMoS.My
{
    /// <summary>
    /// The default form instances the code reaches as My.MyProject.Forms.Name; a closed form is
    /// created again on the next use.
    /// </summary>
    internal static class MyProject
    {
        internal static class Forms
        {
            private static MultiMaMoS.frmSplash _frmSplash;
            private static MultiMaMoS.frmRecznyAdres _frmRecznyAdres;

            public static MultiMaMoS.frmSplash frmSplash
            {
                get
                {
                    if (_frmSplash == null || _frmSplash.IsDisposed)
                        _frmSplash = new MultiMaMoS.frmSplash();
                    return _frmSplash;
                }
            }

            public static MultiMaMoS.frmRecznyAdres frmRecznyAdres
            {
                get
                {
                    if (_frmRecznyAdres == null || _frmRecznyAdres.IsDisposed)
                        _frmRecznyAdres = new MultiMaMoS.frmRecznyAdres();
                    return _frmRecznyAdres;
                }
            }
        }
    }
}
