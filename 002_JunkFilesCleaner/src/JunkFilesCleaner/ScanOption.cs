namespace JunkFilesCleaner
{
    /// <summary>
    /// The scan options of the option tree, one per node (the node's Tag).
    /// </summary>
    public enum ScanOption
    {
        search_by_custom_masks,
        search_invalid_start_menu,
        search_temporary_files,
        search_obsolete_files_in_Program_Files,
        search_invalid_shortcuts,
        search_invalid_msi_files,
        search_invalid_folders,
        search_empty_folder,
        search_empty_files
    }
}
