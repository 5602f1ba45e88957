namespace ODBCUtil.My {
    /// <summary>
    /// The My.Computer and My.Settings hosts that the code uses.
    /// </summary>
    internal static class MyProject {
        static readonly MyComputer m_Computer = new MyComputer();
        internal static MyComputer Computer { get { return m_Computer; } }
    }

    internal sealed class MySettings : global::System.Configuration.ApplicationSettingsBase {
        static readonly MySettings m_Default = new MySettings();
        internal static MySettings Default { get { return m_Default; } }
    }
}
