using System;

namespace LorlaRel.NDK
{
  /// <summary>Resolves a password token of a layer's connection parameters to its text.</summary>
  public delegate string TGIS_TemplateProducerEvent(object _sender, TGIS_TemplateProducerEventArgs _e);

  /// <summary>Adds a field found in a table's structure to a layer.</summary>
  public delegate void TGIS_OnLayerAddField(string _uidname, string _name, TGIS_FieldType _type, int _width, int _decimal, bool _saved, int _binary);

  public partial class TGIS_LayerAbstract
  {
    /// <summary>Handler asked for a password token the shared password list does not hold.</summary>
    protected internal TGIS_TemplateProducerEvent FOnPassword;

    /// <summary>Asked for a password (or other secret) token of the connection parameters.</summary>
    public TGIS_TemplateProducerEvent OnPassword { get { return FOnPassword; } set { FOnPassword = value; } }
  }
}
