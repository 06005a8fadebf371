/************************************************************************************//*!
\file         Utils\TypeResolver.cs
\brief        Resolves the mapping between deprecated and module different type names
\detail       Program level configs are read as serialized json, which includes type names
              that are valid, yet module created assemblies could break the validity.
              Type of ClsHwCom < Stc_ParRow is valid in layers above lib level.
              In lib level correspoding type is IxdeDex.Communication.SOLVETROProtocol.Stc_ParRow.
              This class is used to mau from deprecated level used App level names.
\date         (28.9.2022)

*//*************************************************************************************/
using System;
using System.Runtime.Serialization;

namespace IxdeDex
{
  public sealed class TypeResolver : SerializationBinder
  {
    public override Type BindToType(string assemblyName, string typeName)
    {
      // Only this exact name of the settings type is mapped; assemblyName is ignored, so the match
      // does not depend on which assembly wrote the data.
      if (typeName == "SolneBex.ClsHwCom+Stc_ParRow")
      {
        return typeof(Communication.SOLVETROProtocol.Stc_ParRow);
      }
      // Every other name yields null.
      return null;
    }
  }
}
