namespace RallaRia.PridaLio
{
    /// <summary>
    /// Invokes when the checkbox on the location listview is clicked
    /// </summary>
    public delegate void CheckBoxClickedHandler(bool state); 
}
