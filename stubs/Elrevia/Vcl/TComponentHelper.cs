// Stand-in for the Delphi VCL runtime: the TComponent and TPersistent behaviour of Elrevia.Vcl.Classes
// for CLR classes (TComponent is System.ComponentModel.Component, TPersistent is MarshalByRefObject),
// written from the kernel's callers. A component's owner, name, tag, state and owned components live
// in its TComponentSite, set as the component's Site.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Reflection;
using System.Runtime.InteropServices;

namespace Elrevia.Vcl
{
  public delegate void TGetChildProc(Component Child);

  /// <summary>Marks a string parameter that holds a component name.</summary>
  [AttributeUsage(AttributeTargets.All)]
  public sealed class TComponentNameAttribute : Attribute
  {
  }

  /// <summary>The virtual methods of TComponent that the helper calls on a component.</summary>
  public interface IDesignableComponent
  {
    void SetName([In] string NewName);
    bool HasParent();
    void GetChildren(TGetChildProc Proc, Component Root);
    Component GetChildOwner();
    Component GetChildParent();
    void Loaded();
    void Notification(Component AComponent, TOperation Operation);
    void PaletteCreated();
    void ReadState(TReader Reader);
    void SetChildOrder(Component Child, int Order);
    void Updating();
    void Updated();
    void ValidateRename(Component AComponent, [In] string CurName, [In] string NewName);
    void ValidateContainer(Component AComponent);
    void ValidateInsert(Component AComponent);
    void WriteState(TWriter Writer);
  }

  /// <summary>The virtual methods of TPersistent that the helper calls on an object.</summary>
  public interface IPersistentComponent
  {
    void Assign(MarshalByRefObject Source);
    void AssignTo(MarshalByRefObject Dest);
    void DefineProperties(TFiler Filer);
    MarshalByRefObject GetOwner();
  }

  /// <summary>Told when the designed root changes; there is no designer at run time.</summary>
  public interface IDesignerNotify
  {
    void Modified();
    void Notification(MarshalByRefObject AnObject, TOperation Operation);
  }

  /// <summary>The base of actions a component can execute or update.</summary>
  [Elrevia.Delphi.TUnitName("Elrevia.Vcl.Classes")]
  public class TBasicAction : Component
  {
    public virtual bool HandlesTarget(object Target) { return false; }
    public virtual void ExecuteTarget(object Target) { }
    public virtual void UpdateTarget(object Target) { }
  }

  [Elrevia.Delphi.TUnitName("Elrevia.Vcl.Classes")]
  public class EComponentError : Exception
  {
    public EComponentError(string message) : base(message) { }
  }

  /// <summary>The data of one component: what TComponent holds in its own fields.</summary>
  [Elrevia.Delphi.TUnitName("Elrevia.Vcl.Classes")]
  public class TComponentSite : ISite
  {
    internal Component FComponent;
    internal Component FOwner;
    internal string FName = string.Empty;
    /// <summary>
    /// Tag here is an object that starts as the boxed integer 0 and can hold a value of any type,
    /// whereas Delphi's Tag is an integer.
    /// </summary>
    internal object FTag = 0;
    internal TComponentState FComponentState;
    internal TComponentStyle FComponentStyle = TComponentStyle.csInheritable;
    internal List<Component> FComponents;
    internal List<Component> FFreeNotifies;

    public TComponentSite(Component AComponent)
    {
      FComponent = AComponent;
    }

    public Component Component { get { return FComponent; } }
    IComponent ISite.Component { get { return FComponent; } }
    IContainer ISite.Container { get { return null; } }
    public bool DesignMode { get { return (FComponentState & TComponentState.csDesigning) != 0; } }
    public string Name { get { return FName; } set { TComponentHelper.SetName(FComponent, value); } }
    public object GetService(Type serviceType) { return null; }
  }

  [Elrevia.Delphi.TUnitName("Elrevia.Vcl.Classes")]
  public class TComponentEnumerator
  {
    internal int FIndex = -1;
    internal Component FComponent;

    public TComponentEnumerator(Component AComponent)
    {
      FComponent = AComponent;
    }

    public Component GetCurrent()
    {
      return TComponentHelper.get_Components(FComponent, FIndex);
    }

    public bool MoveNext()
    {
      bool Result = FIndex < TComponentHelper.get_ComponentCount(FComponent) - 1;
      if (Result) FIndex++;
      return Result;
    }

    public Component Current { get { return GetCurrent(); } }
  }

  [Elrevia.Delphi.TUnitName("Elrevia.Vcl.Classes")]
  public static class TComponentHelper
  {
    /// <summary>The component's site, made on first use.</summary>
    public static TComponentSite GetSiteObject(Component Self)
    {
      TComponentSite Site = Self.Site as TComponentSite;
      if (Site == null)
      {
        Site = new TComponentSite(Self);
        Self.Site = Site;
      }
      return Site;
    }

    public static void Create(Component Self, Component AOwner)
    {
      TComponentSite Site = GetSiteObject(Self);
      Site.FComponentStyle = TComponentStyle.csInheritable;
      Self.Disposed += (Sender, E) => HandleDisposed(Self, Sender, E);
      if (AOwner != null) InsertComponent(AOwner, Self);
    }

    /// <summary>Dispose (Free) of a component: notify, leave the owner, free owned components.</summary>
    public static void HandleDisposed(Component Self, object Sender, EventArgs E)
    {
      TComponentSite Site = GetSiteObject(Self);
      Destroying(Self);
      if (Site.FFreeNotifies != null)
      {
        while (Site.FFreeNotifies.Count > 0)
        {
          int I = Site.FFreeNotifies.Count - 1;
          Component C = Site.FFreeNotifies[I];
          Site.FFreeNotifies.RemoveAt(I);
          CallNotification(C, Self, TOperation.opRemove);
          RemoveFromList(GetSiteObject(C).FFreeNotifies, Self);
        }
        Site.FFreeNotifies = null;
      }
      DestroyComponents(Self);
      if (Site.FOwner != null) RemoveComponent(Site.FOwner, Self);
    }

    public static void Destroying(Component Self)
    {
      TComponentSite Site = GetSiteObject(Self);
      if ((Site.FComponentState & TComponentState.csDestroying) != 0) return;
      Site.FComponentState |= TComponentState.csDestroying;
      if (Site.FComponents != null)
        foreach (Component C in Site.FComponents.ToArray()) Destroying(C);
    }

    public static void DestroyComponents(Component Self)
    {
      TComponentSite Site = GetSiteObject(Self);
      if (Site.FComponents == null) return;
      while (Site.FComponents.Count > 0)
      {
        Component Instance = Site.FComponents[Site.FComponents.Count - 1];
        Remove(Self, Instance);
        Instance.Dispose();
      }
    }

    private static void RemoveFromList(List<Component> List, Component Item)
    {
      if (List != null) List.Remove(Item);
    }

    private static void CallNotification(Component Target, Component AComponent, TOperation Operation)
    {
      IDesignableComponent D = Target as IDesignableComponent;
      if (D != null)
        D.Notification(AComponent, Operation);
      else
        Notification(Target, AComponent, Operation);
    }

    /// <summary>The base Notification: forget a removed component, then tell the owned ones.</summary>
    public static void Notification(Component Self, Component AComponent, TOperation Operation)
    {
      TComponentSite Site = GetSiteObject(Self);
      if (Operation == TOperation.opRemove && AComponent != null)
        RemoveFreeNotification(Self, AComponent);
      if (Site.FComponents != null)
        foreach (Component C in Site.FComponents.ToArray())
          CallNotification(C, AComponent, Operation);
    }

    private static void Insert(Component Self, Component AComponent)
    {
      TComponentSite Site = GetSiteObject(Self);
      if (Site.FComponents == null) Site.FComponents = new List<Component>();
      Site.FComponents.Add(AComponent);
      GetSiteObject(AComponent).FOwner = Self;
    }

    private static void Remove(Component Self, Component AComponent)
    {
      TComponentSite Site = GetSiteObject(Self);
      GetSiteObject(AComponent).FOwner = null;
      RemoveFromList(Site.FComponents, AComponent);
      if (Site.FComponents != null && Site.FComponents.Count == 0) Site.FComponents = null;
    }

    public static void InsertComponent(Component Self, Component AComponent)
    {
      TComponentSite CSite = GetSiteObject(AComponent);
      CallValidateContainer(AComponent, Self);
      if (CSite.FOwner != null) RemoveComponent(CSite.FOwner, AComponent);
      ValidateRename(Self, AComponent, string.Empty, CSite.FName);
      // Delphi's InsertComponent calls SetReference after Insert, which assigns the owner's
      // published field that has the component's name; this stub only records the ownership and
      // leaves every field of the owner untouched.
      Insert(Self, AComponent);
      if ((GetSiteObject(Self).FComponentState & TComponentState.csDesigning) != 0)
        SetDesigning(AComponent, true, true);
      CallNotification(Self, AComponent, TOperation.opInsert);
    }

    public static void RemoveComponent(Component Self, Component AComponent)
    {
      CallNotification(Self, AComponent, TOperation.opRemove);
      Remove(Self, AComponent);
    }

    private static void CallValidateContainer(Component AComponent, Component Container)
    {
      IDesignableComponent D = AComponent as IDesignableComponent;
      if (D != null) D.ValidateContainer(Container); else ValidateContainer(AComponent, Container);
    }

    public static void ValidateContainer(Component Self, Component AComponent)
    {
      IDesignableComponent D = AComponent as IDesignableComponent;
      if (D != null) D.ValidateInsert(Self); else ValidateInsert(AComponent, Self);
    }

    public static void ValidateInsert(Component Self, Component AComponent) { }

    /// <summary>Refuses a name that another component of the same owner already has.</summary>
    public static void ValidateRename(Component Self, Component AComponent, [In] string CurName, [In] string NewName)
    {
      if (AComponent != null && !string.Equals(CurName, NewName, StringComparison.OrdinalIgnoreCase)
        && get_Owner(AComponent) == Self && FindComponent(Self, NewName) != null)
        throw new EComponentError(string.Format("A component named {0} already exists", NewName));
      TComponentSite Site = GetSiteObject(Self);
      if ((Site.FComponentState & TComponentState.csDesigning) != 0 && Site.FOwner != null)
      {
        IDesignableComponent D = Site.FOwner as IDesignableComponent;
        if (D != null) D.ValidateRename(AComponent, CurName, NewName);
        else ValidateRename(Site.FOwner, AComponent, CurName, NewName);
      }
    }

    public static Component FindComponent(Component Self, [In] string AName)
    {
      TComponentSite Site = GetSiteObject(Self);
      if (string.IsNullOrEmpty(AName) || Site.FComponents == null) return null;
      foreach (Component C in Site.FComponents)
        if (string.Equals(GetSiteObject(C).FName, AName, StringComparison.OrdinalIgnoreCase)) return C;
      return null;
    }

    public static string GetName(Component Self) { return GetSiteObject(Self).FName; }

    public static string get_Name(Component Self) { return GetName(Self); }

    private static bool IsValidIdent(string Ident)
    {
      if (string.IsNullOrEmpty(Ident)) return false;
      if (!(char.IsLetter(Ident[0]) || Ident[0] == '_')) return false;
      foreach (char C in Ident)
        if (!(char.IsLetterOrDigit(C) || C == '_')) return false;
      return true;
    }

    public static void SetName(Component Self, [In] string NewName)
    {
      TComponentSite Site = GetSiteObject(Self);
      if (Site.FName == NewName) return;
      if (!string.IsNullOrEmpty(NewName) && !IsValidIdent(NewName))
        throw new EComponentError(string.Format("'{0}' is not a valid component name", NewName));
      if (Site.FOwner != null)
      {
        IDesignableComponent D = Site.FOwner as IDesignableComponent;
        if (D != null) D.ValidateRename(Self, Site.FName, NewName);
        else ValidateRename(Site.FOwner, Self, Site.FName, NewName);
      }
      else
        ValidateRename(Self, null, Site.FName, NewName);
      // Delphi clears and then restores the owner's field reference (SetReference) around
      // ChangeName; this stub only replaces the stored name.
      ChangeName(Self, NewName);
    }

    public static void ChangeName(Component Self, [In] string NewName)
    {
      GetSiteObject(Self).FName = NewName ?? string.Empty;
    }

    public static void ChangeComponentName(Component Instance, [In] string NewName)
    {
      ChangeName(Instance, NewName);
    }

    public static bool stored_Name(Component Self)
    {
      TComponentSite Site = GetSiteObject(Self);
      return Site.FOwner == null || (Site.FComponentStyle & TComponentStyle.csSubComponent) == 0;
    }

    public static object GetTag(Component Self) { return GetSiteObject(Self).FTag; }

    public static void SetTag(Component Self, object Value) { GetSiteObject(Self).FTag = Value; }

    public static TComponentState get_ComponentState(Component Self) { return GetSiteObject(Self).FComponentState; }

    public static Component get_Owner(Component Self) { return GetSiteObject(Self).FOwner; }

    public static MarshalByRefObject GetOwner(Component Self) { return GetSiteObject(Self).FOwner; }

    public static int get_ComponentCount(Component Self)
    {
      List<Component> L = GetSiteObject(Self).FComponents;
      return L == null ? 0 : L.Count;
    }

    public static Component get_Components(Component Self, int Index)
    {
      return GetSiteObject(Self).FComponents[Index];
    }

    public static TComponentEnumerator GetEnumerator(Component Self)
    {
      return new TComponentEnumerator(Self);
    }

    public static void FreeNotification(Component Self, Component AComponent)
    {
      if (AComponent == null) return;
      if (get_Owner(Self) == null || get_Owner(AComponent) != get_Owner(Self))
      {
        TComponentSite Site = GetSiteObject(Self);
        if (Site.FFreeNotifies == null) Site.FFreeNotifies = new List<Component>();
        if (!Site.FFreeNotifies.Contains(AComponent))
        {
          Site.FFreeNotifies.Add(AComponent);
          FreeNotification(AComponent, Self);
        }
      }
      GetSiteObject(Self).FComponentState |= TComponentState.csFreeNotification;
    }

    public static void RemoveFreeNotification(Component Self, Component AComponent)
    {
      TComponentSite Site = GetSiteObject(Self);
      if (Site.FFreeNotifies != null && Site.FFreeNotifies.Remove(AComponent))
      {
        if (Site.FFreeNotifies.Count == 0)
        {
          Site.FFreeNotifies = null;
          Site.FComponentState &= ~TComponentState.csFreeNotification;
        }
        RemoveFreeNotification(AComponent, Self);
      }
    }

    /// <summary>
    /// Empty in this stub; Delphi's TComponent.DefineProperties streams the design position as the
    /// properties Left and Top. Because of that, they are never written here, and when read here
    /// they fail as unclaimed names.
    /// </summary>
    public static void DefineProperties(Component Self, TFiler Filer) { }

    /// <summary>The owned components that are not subcomponents go to Proc.</summary>
    public static void GetChildren(Component Self, TGetChildProc Proc, Component Root)
    {
      // Delphi's TComponent.GetChildren has an empty body and leaves enumeration to descendants
      // such as forms and data modules. This stub instead hands over the owned components that are
      // not subcomponents, and does so only when Self is Root.
      TComponentSite Site = GetSiteObject(Self);
      if (Site.FComponents == null || Self != Root) return;
      foreach (Component C in Site.FComponents.ToArray())
        if ((GetSiteObject(C).FComponentStyle & TComponentStyle.csSubComponent) == 0) Proc(C);
    }

    public static Component GetChildOwner(Component Self) { return null; }

    public static Component GetChildParent(Component Self) { return Self; }

    public static void SetChildOrder(Component Self, Component Child, int Order) { }

    public static Component GetParentComponent(Component Self) { return null; }

    public static bool HasParent(Component Self) { return false; }

    public static void SetParentComponent(Component Self, Component Value) { }

    public static void SetComponentParent(Component Instance, Component Value)
    {
      SetParentComponent(Instance, Value);
    }

    public static string GetNamePath(Component Self) { return GetSiteObject(Self).FName; }

    public static void Loaded(Component Self)
    {
      GetSiteObject(Self).FComponentState &= ~TComponentState.csLoading;
    }

    public static void PaletteCreated(Component Self) { }

    /// <summary>Reads the component's published properties from Reader.</summary>
    public static void ReadState(Component Self, TReader Reader)
    {
      Reader.ReadData(Self);
    }

    public static void WriteState(Component Self, TWriter Writer)
    {
      Writer.WriteData(Self);
    }

    private static void SetFlag(Component Self, TComponentState Flag, bool Value)
    {
      TComponentSite Site = GetSiteObject(Self);
      if (Value) Site.FComponentState |= Flag; else Site.FComponentState &= ~Flag;
    }

    public static void SetAncestor(Component Self, bool Value)
    {
      SetFlag(Self, TComponentState.csAncestor, Value);
      List<Component> L = GetSiteObject(Self).FComponents;
      if (L != null) foreach (Component C in L) SetAncestor(C, Value);
    }

    public static void SetDesigning(Component Self, bool Value, bool SetChildren = true)
    {
      SetFlag(Self, TComponentState.csDesigning, Value);
      List<Component> L = GetSiteObject(Self).FComponents;
      if (SetChildren && L != null) foreach (Component C in L) SetDesigning(C, Value, true);
    }

    public static void SetInline(Component Self, bool Value) { SetFlag(Self, TComponentState.csInline, Value); }

    public static void SetDesignInstance(Component Self, bool Value) { SetFlag(Self, TComponentState.csDesignInstance, Value); }

    public static void SetSubComponent(Component Self, bool IsSubComponent)
    {
      TComponentSite Site = GetSiteObject(Self);
      if (IsSubComponent) Site.FComponentStyle |= TComponentStyle.csSubComponent;
      else Site.FComponentStyle &= ~TComponentStyle.csSubComponent;
    }

    public static void Updating(Component Self) { SetFlag(Self, TComponentState.csUpdating, true); }

    public static void Updated(Component Self) { SetFlag(Self, TComponentState.csUpdating, false); }

    public static bool ExecuteAction(Component Self, TBasicAction Action)
    {
      if (!Action.HandlesTarget(Self)) return false;
      Action.ExecuteTarget(Self);
      return true;
    }

    public static bool UpdateAction(Component Self, TBasicAction Action)
    {
      if (!Action.HandlesTarget(Self)) return false;
      Action.UpdateTarget(Self);
      return true;
    }

    public static bool IsImplementorOf(Component Self, [In] object I)
    {
      return ReferenceEquals(I, Self);
    }

    /// <summary>A component behind the interface I is asked (or no longer asked) to notify Self.</summary>
    public static bool ReferenceInterface(Component Self, [In] object I, TOperation Operation)
    {
      Component C = I as Component;
      if (C == null) return false;
      if (Operation == TOperation.opInsert) FreeNotification(C, Self);
      else RemoveFreeNotification(C, Self);
      return true;
    }

    /// <summary>COM registration of a component class: nothing is registered in this build.</summary>
    public static void UpdateRegistry(Elrevia.Delphi.ClassRef Self, bool Register, [In] string ClassID, [In] string ProgID) { }
  }

  [Elrevia.Delphi.TUnitName("Elrevia.Vcl.Classes")]
  public static class TPersistentHelper
  {
    public static void Create(MarshalByRefObject Self) { }

    private static void CallAssignTo(MarshalByRefObject Source, MarshalByRefObject Dest)
    {
      IPersistentComponent P = Source as IPersistentComponent;
      if (P != null)
      {
        P.AssignTo(Dest);
        return;
      }
      MethodInfo M = Source.GetType().GetMethod("AssignTo", BindingFlags.Instance | BindingFlags.Public | BindingFlags.NonPublic,
        null, new Type[] { typeof(MarshalByRefObject) }, null);
      if (M == null) AssignTo(Source, Dest);
      else
      {
        try { M.Invoke(Source, new object[] { Dest }); }
        catch (TargetInvocationException E) { throw E.InnerException; }
      }
    }

    /// <summary>Assign asks Source to copy itself into Self (Source.AssignTo).</summary>
    public static void Assign(MarshalByRefObject Self, MarshalByRefObject Source)
    {
      if (Source != null) CallAssignTo(Source, Self);
      else AssignError(null, Self);
    }

    /// <summary>The base AssignTo knows no target: it refuses.</summary>
    public static void AssignTo(MarshalByRefObject Self, MarshalByRefObject Dest)
    {
      AssignError(Self, Dest);
    }

    private static void AssignError(object Source, object Dest)
    {
      throw new Elrevia.Delphi.EConvertError(string.Format("Cannot assign a {0} to a {1}",
        Source == null ? "nil" : Source.GetType().Name, Dest.GetType().Name));
    }

    public static void DefineProperties(MarshalByRefObject Self, TFiler Filer) { }

    public static MarshalByRefObject GetOwner(MarshalByRefObject Self) { return null; }

    public static string GetNamePath(MarshalByRefObject Self)
    {
      string Result = Self.GetType().Name;
      IPersistentComponent P = Self as IPersistentComponent;
      MarshalByRefObject Owner = P != null ? P.GetOwner() : null;
      Component C = Owner as Component;
      // Delphi puts the owner's own GetNamePath in front, whatever the owner's class. Here only an
      // owner that is a Component with a TComponentSite adds anything, and it adds only its bare
      // name, so a collection or other non-component owner contributes nothing.
      if (C != null && GetSiteName(C) != string.Empty) Result = GetSiteName(C) + "." + Result;
      return Result;
    }

    private static string GetSiteName(Component C)
    {
      TComponentSite S = C.Site as TComponentSite;
      return S == null ? string.Empty : S.FName;
    }

    public static IDesignerNotify GetRootDesigner(MarshalByRefObject Self) { return null; }
  }
}

namespace Elrevia.Vcl.Design
{
  /// <summary>The design-time unit that the kernel imports; nothing of it runs at run time.</summary>
  internal static class DesignUnit
  {
  }
}
