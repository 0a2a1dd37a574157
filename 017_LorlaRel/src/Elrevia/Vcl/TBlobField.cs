/*
 * Stores a dataset blob field's content in streams that the owning DataSet opens on demand. Reads
 * and writes of content open a stream through DataSet.CreateBlobStream in read or write mode and
 * free it when done, so the field keeps no copy of the content. Text, variant, file and stream
 * access, and Assign/AssignTo with other blob fields, TStrings and IStreamPersist objects, all use
 * that path. Graphic and typed binary content written from IStreamPersist gets a length header,
 * which reading checks and skips. The nested kr factory creates instances and reports the class as
 * a blob.
 */
namespace Elrevia.Vcl
{
    using System;
    using System.ComponentModel;
    using System.Runtime.CompilerServices;
    using System.Runtime.InteropServices;
    using Elrevia.Delphi;
    using Elrevia.Vcl.Units;

    [TUnitName("Elrevia.Vcl.Db")]
    public class TBlobField : TField
    {
        /// <summary>
        /// Holds the record index taken by SetModified; GetModified treats FModified as valid only
        /// while the dataset's active record still equals it.
        /// </summary>
        internal int FModifiedRecord;
        internal bool FModified;
        /// <summary>
        /// Set to true in the constructor; AssignStreamPersist adds the length header to ftGraphic
        /// content only while this is true.
        /// </summary>
        internal bool FGraphicHeader;
        internal bool FTransliterate = false;

        public TBlobField(Component AOwner) :
            base(AOwner)
        {
            // Starts as ftBlob; SetFieldType later accepts only types from ftBlob up to, but not
            // including, ftOraTimeStamp.
            this.SetDataType(TFieldType.ftBlob);
            FGraphicHeader = true;
        }

        static TBlobField()
        {
            RuntimeHelpers.RunClassConstructor(typeof(Units.Db).TypeHandle);
        }

        internal TBlobType GetBlobType()
        {
            // DataType is cast straight to TBlobType, so the result is whatever field type
            // SetFieldType let through.
            TBlobType result = (TBlobType)this.DataType;
            return result;
        }

        internal bool GetModified()
        {
            // Example: if the field is marked modified on active record 3, moving to record 4
            // makes this false without clearing FModified, and returning to record 3 makes it true
            // again.
            bool result = ((FModified) && (FModifiedRecord == this.DataSet.ActiveRecord));
            return result;
        }

        internal void AssignBlobField(TBlobField Source)
        {
            TStream stream;
            // Copies the source field's blob into this field's write stream through
            // Source.SaveToStream, which opens the source's own read stream.
            stream = this.DataSet.CreateBlobStream(this, TBlobStreamMode.bmWrite);
            try
            {
                Source.SaveToStream(stream);
            }
            finally
            {
                stream.Free();
            }
        }

        internal void AssignStrings(TStrings Source)
        {
            TStream stream;
            stream = this.DataSet.CreateBlobStream(this, TBlobStreamMode.bmWrite);
            try
            {
                Source.SaveToStream(stream);
            }
            finally
            {
                stream.Free();
            }
        }

        internal unsafe void AssignStreamPersist(IStreamPersist Source)
        {
            TStream stream;
            DatabaseInterop.DatabaseRecord header;
            stream = this.DataSet.CreateBlobStream(this, TBlobStreamMode.bmWrite);
            try
            {
                // Typed binary content always gets the header, graphic content gets it only when
                // GraphicHeader is set, and every other type is written without a header.
                if (((this.GraphicHeader) && (this.DataType == TFieldType.ftGraphic)) || (this.DataType == TFieldType.ftTypedBinary))
                {
                    // A placeholder header with Value 0 goes first so the content lands after it;
                    // the content length is known only after SaveToStream returns.
                    header.Kind = 1;
                    header.Flags = 256;
                    header.Value = 0;
                    byte[] Value;
                    Value = Units.Db.SerializeHeader(header);
                    stream.Write(Value, sizeof(DatabaseInterop.DatabaseRecord));
                    Source.SaveToStream(stream);
                    // Value becomes the content length: with a header of H bytes and 1000 content
                    // bytes, Position is H + 1000 and Value is 1000. The stream is then rewound
                    // and the header rewritten in place.
                    header.Value = (int)(stream.Position - (long)(uint)sizeof(DatabaseInterop.DatabaseRecord));
                    stream.Position = 0L;
                    Value = Units.Db.SerializeHeader(header);
                    stream.Write(Value, sizeof(DatabaseInterop.DatabaseRecord));
                }
                else
                {
                    Source.SaveToStream(stream);
                }
            }
            finally
            {
                stream.Free();
            }
        }

        internal virtual void SaveToStrings(TStrings Strings)
        {
            TStream stream;
            stream = this.DataSet.CreateBlobStream(this, TBlobStreamMode.bmRead);
            try
            {
                Strings.LoadFromStream(stream);
            }
            finally
            {
                stream.Free();
            }
        }

        internal unsafe void SaveToStreamPersist(IStreamPersist Source)
        {
            int num;
            DatabaseInterop.DatabaseRecord header;
            TStream stream;
            stream = this.DataSet.CreateBlobStream(this, TBlobStreamMode.bmRead);
            byte[] buffer = default(byte[]);
            try
            {
                // Size is cast to int. A blob shorter than one header is handed to Source from
                // position 0, unchanged.
                num = (int)stream.Size;
                if (num >= sizeof(DatabaseInterop.DatabaseRecord))
                {
                    buffer = new byte[sizeof(DatabaseInterop.DatabaseRecord)];
                    stream.Read(ref buffer, sizeof(DatabaseInterop.DatabaseRecord));
                    header = Units.Db.DeserializeHeader(buffer);
                    // The header is skipped only if all three checks hold: Kind 1, Flags 256, and
                    // Value plus the header size equal to the blob size. Otherwise the read is
                    // undone by rewinding, so content without a matching header loads from its
                    // first byte.
                    if ((header.Kind != 1) || ((header.Flags != 256) || ((header.Value + sizeof(DatabaseInterop.DatabaseRecord)) != num)))
                    {
                        stream.Position = 0L;
                    }
                }
                Source.LoadFromStream(stream);
            }
            finally
            {
                stream.Free();
            }
        }

        internal void SetBlobType(TBlobType Value)
        {
            this.SetFieldType((TFieldType)Value);
        }

        /// <summary>
        /// Setting false keeps the old FModifiedRecord. Setting true records the current active
        /// record.
        /// </summary>
        internal void SetModified(bool Value)
        {
            FModified = Value;
            if (FModified)
            {
                FModifiedRecord = this.DataSet.ActiveRecord;
            }
        }

        internal bool GetStreamPersist(System.MarshalByRefObject Dest, ref IStreamPersist SP)
        {
            // For a null Dest or one that isn't IStreamPersist, the result is false and SP stays
            // as passed.
            bool result = (Dest != null) && Dest is IStreamPersist;
            if (result)
            {
                SP = (IStreamPersist)Dest;
            }
            return result;
        }

        protected internal override void AssignTo(System.MarshalByRefObject Dest)
        {
            IStreamPersist SP = default(IStreamPersist);
            // Checks run in order, so an object that matches more than one test takes the first
            // branch: TStrings, then IStreamPersist, then the base handling.
            if (Dest is TStrings)
            {
                this.SaveToStrings(Dest as TStrings);
            }
            else if (this.GetStreamPersist(Dest, ref SP))
            {
                this.SaveToStreamPersist(SP);
            }
            else
            {
                base.AssignTo(Dest);
            }
        }

        protected internal override void FreeBuffers()
        {
            // Uses the raw FModified rather than Modified, so the blob is closed even after the
            // active record has moved.
            if (this.FModified)
            {
                this.DataSet.CloseBlob(this);
                this.FModified = false;
            }
        }

        protected internal override string GetAsString()
        {
            TStream stream;
            int Size;
            stream = this.DataSet.CreateBlobStream(this, TBlobStreamMode.bmRead);
            try
            {
                // The whole blob is read into one buffer sized from the stream, so the text covers
                // all its bytes; an empty blob gives a zero-length buffer.
                Size = (int)stream.Size;
                byte[] buffer = default(byte[]);
                buffer = new byte[Size];
                stream.ReadBuffer(buffer, Size);
                string result = Elrevia.Delphi.Units.System.StringOf(buffer);
                return result;
            }
            finally
            {
                stream.Free();
            }
        }

        [return: Variant]
        protected internal override object GetAsVariant()
        {
            // The variant carries the string form, so variant access sees the blob content as
            // text.
            object result = VariantHelper.op_Implicit(this.GetAsString());
            return result;
        }

        protected internal virtual int GetBlobSize()
        {
            int result;
            TStream stream;
            stream = this.DataSet.CreateBlobStream(this, TBlobStreamMode.bmRead);
            try
            {
                result = (int)stream.Size;
                return result;
            }
            finally
            {
                stream.Free();
            }
        }

        protected internal override string GetClassDesc()
        {
            string result;
            string value, value1;
            // Builds the description from Db.FieldTypeNames, indexed by the data type and
            // formatted with a pattern from cs.akt.
            value = SysUtils.Format(cs.akt("KAAlAHMAKQA="), new object[] { Db.FieldTypeNames[((byte)this.DataType)] });
            if (!this.IsNull)
            {
                // For a non-null field the description is upper-cased, unless bdb returns 0
                // against null, in which case it becomes empty.
                if (Elrevia.Delphi.Units.System.bdb(value, null) != 0)
                {
                    value1 = value.ToUpper();
                }
                else
                {
                    value1 = "";
                }
                value = value1;
            }
            result = value;
            return result;
        }

        protected internal override bool GetIsNull()
        {
            bool result;
            TStream stream;
            // Only a modified field checks the stream, where a zero-length blob counts as null. An
            // unmodified field defers to base.GetIsNull.
            if (this.Modified)
            {
                stream = this.DataSet.CreateBlobStream(this, TBlobStreamMode.bmRead);
                try
                {
                    result = stream.Size == 0L;
                }
                finally
                {
                    stream.Free();
                }
            }
            else
            {
                result = base.GetIsNull();
            }
            return result;
        }

        protected internal override void GetText(ref string Text, bool DisplayText)
        {
            Text = base.GetAsString();
        }

        protected internal override void SetAsString(string Value)
        {
            TStream stream;
            byte[] value;
            stream = this.DataSet.CreateBlobStream(this, TBlobStreamMode.bmWrite);
            try
            {
                // A null array from BytesOf is written with length 0.
                value = Elrevia.Delphi.Units.System.BytesOf(Value);
                stream.WriteBuffer(value, value != null ? value.Length : 0);
            }
            finally
            {
                stream.Free();
            }
        }

        protected internal override void SetText(string Value)
        {
            base.SetText(Value);
        }

        protected internal override void SetVarValue([Variant] object Value)
        {
            // The variant is converted to a string and stored as that string's bytes through
            // SetAsString.
            this.SetAsString(VariantHelper.op_Implicit(Value));
        }

        public override void Assign(System.MarshalByRefObject Source)
        {
            IStreamPersist SP = default(IStreamPersist);
            // Order matters as in AssignTo: blob field first, then TStrings, then IStreamPersist,
            // then base.Assign.
            if (Source is TBlobField)
            {
                this.AssignBlobField(Source as TBlobField);
            }
            else if (Source is TStrings)
            {
                this.AssignStrings(Source as TStrings);
            }
            else if (this.GetStreamPersist(Source, ref SP))
            {
                this.AssignStreamPersist(SP);
            }
            else
            {
                base.Assign(Source);
            }
        }

        public override void Clear()
        {
            TStream stream;
            // No bytes are written here; the write-mode blob stream is opened and freed at once.
            stream = this.DataSet.CreateBlobStream(this, TBlobStreamMode.bmWrite);
            stream.Free();
        }

        public void LoadFromFile(string FileName)
        {
            TStream AStream;
            // The file is opened with mode 0 and is freed in finally even when the load fails.
            AStream = new TFileStream(FileName, 0);
            try
            {
                this.LoadFromStream(AStream);
            }
            finally
            {
                AStream.Free();
            }
        }

        public void LoadFromStream(TStream Stream)
        {
            TStream stream;
            stream = this.DataSet.CreateBlobStream(this, TBlobStreamMode.bmWrite);
            try
            {
                // LoadFromFile also arrives here, so loading from a file and loading from a stream
                // share this one write path.
                stream.CopyFrom(Stream, 0L);
            }
            finally
            {
                stream.Free();
            }
        }

        public void SaveToFile(string FileName)
        {
            TStream AStream;
            AStream = new TFileStream(FileName, 65535);
            try
            {
                this.SaveToStream(AStream);
            }
            finally
            {
                AStream.Free();
            }
        }

        public void SaveToStream(TStream Stream)
        {
            TStream stream;
            // Content flows from the blob's read stream into the caller's Stream; AssignBlobField
            // uses this to copy from one field to another.
            stream = this.DataSet.CreateBlobStream(this, TBlobStreamMode.bmRead);
            try
            {
                Stream.CopyFrom(stream, 0L);
            }
            finally
            {
                stream.Free();
            }
        }

        public override void SetFieldType(TFieldType Value)
        {
            // A value outside the blob range is ignored without an error, so BlobType and
            // SetBlobType can't move the field out of that range.
            if (
                (Value < TFieldType.ftBlob)
                || (Value >= TFieldType.ftOraTimeStamp)
            )
            {
                return;
            }
            this.SetDataType(Value);
        }

        [Browsable(false)]
        public int BlobSize
        {
            get
            {
                // Each read opens and frees a read-mode blob stream to take its size; nothing is
                // cached.
                int result = this.GetBlobSize();
                return result;
            }
        }

        [Browsable(false)]
        public bool Modified
        {
            get
            {
                bool result = this.GetModified();
                return result;
            }
            set
            {
                this.SetModified(value);

            }
        }

        [Browsable(false)]
        public string Value
        {
            get
            {
                // Reads and writes the whole blob as text through GetAsString and SetAsString.
                string result = this.GetAsString();
                return result;
            }
            set
            {
                this.SetAsString(value);

            }
        }

        [Browsable(false)]
        public bool Transliterate
        {
            get
            {
                bool result = FTransliterate;
                return result;
            }
            set
            {
                FTransliterate = value;

            }
        }

        /// <summary>
        /// The setter goes through SetFieldType, so it is bound by the same range check.
        /// </summary>
        [Browsable(true), DefaultValue((short)15)]
        public TBlobType BlobType
        {
            get
            {
                TBlobType result = this.GetBlobType();
                return result;
            }
            set
            {
                this.SetBlobType(value);

            }
        }

        [Browsable(true), DefaultValue((short)(-1))]
        public bool GraphicHeader
        {
            get
            {
                bool result = FGraphicHeader;
                return result;
            }
            set
            {
                FGraphicHeader = value;

            }
        }

        [Browsable(true), DefaultValue(0)]
        public new int Size
        {
            get
            {
                int result = base.Size;
                return result;
            }
            set
            {
                base.Size = value;

            }
        }

        [CLSCompliant(false), ComVisible(false)]
        public class kr : TField.mn
        {
            /// <summary>
            /// A single factory instance, created when kr is initialized.
            /// </summary>
            public static kr bnz = new kr();

            public kr()
            {
                this.FInstanceTypeHandle = typeof(TBlobField).TypeHandle;
                // Links this factory to the general field factory as its parent class entry.
                this.FClassParent = TField.mn.FieldClass;
            }

            static kr()
            {
                // Forces TBlobField's static constructor to run, and through it Units.Db's, before
                // the factory is used.
                RuntimeHelpers.RunClassConstructor(typeof(TBlobField).TypeHandle);
            }

            public override object akz(Component AOwner)
            {
                object result = new TBlobField(AOwner);
                return result;
            }

            /// <summary>
            /// Returns true, so code that asks the factory learns this field class holds blob
            /// content.
            /// </summary>
            public override bool IsBlob()
            {
                bool result = true;
                return result;
            }
        }
    }
}
