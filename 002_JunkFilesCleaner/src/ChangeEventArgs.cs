using System;

/// <summary>
/// Reports one found item: whether it takes its own shell icon, its path, size and modified time,
/// and whether it is shown with the deleted image.
/// </summary>
public sealed class ChangeEventArgs : EventArgs
{
    public bool C_Add_Icon;
    public string C_FilePath;
    public string C_Size;
    public string C_ModifyTime;
    public bool C_Delete;

    public ChangeEventArgs(bool addIcon, string filePath, string size, string modifyTime, bool delete)
    {
        this.C_Add_Icon = addIcon;
        this.C_FilePath = filePath;
        this.C_Size = size;
        this.C_ModifyTime = modifyTime;
        this.C_Delete = delete;
    }
}
