namespace Zenlazo.AppResources
{
    /// <summary>
    /// Stand-in for the hidden resource texts that this part reads by name; the resource is not in the
    /// repository. Each member gives back its own name.
    /// </summary>
    internal static class Resource
    {
        internal static string msg_id_128 => nameof(msg_id_128);
        internal static string msg_id_10044 => nameof(msg_id_10044);
        internal static string msg_id_10045 => nameof(msg_id_10045);
        internal static string msg_id_10046 => nameof(msg_id_10046);
        internal static string msg_id_10047 => nameof(msg_id_10047);
        internal static string msg_id_10048 => nameof(msg_id_10048);
        internal static string msg_id_10049 => nameof(msg_id_10049);
        internal static string msg_id_10052 => nameof(msg_id_10052);
        internal static string msg_id_10061 => nameof(msg_id_10061);
        internal static string website_section13_address => nameof(website_section13_address);
        internal static string website_section13_changelog => nameof(website_section13_changelog);
        internal static string website_section13_infomation => nameof(website_section13_infomation);
        internal static string website_section13_ui => nameof(website_section13_ui);
    }
}
