/*
 * Reads a vector layer stored across several side files. A TGIS_FileTAB object, opened and freed
 * in setUp, picks the attribute source, which is either a DBF file or an ADO query, and supplies
 * the field list. A TGIS_FileTAB_ID index maps each uid to an offset in a TGIS_FileTAB_MAP
 * geometry file. MoveFirst resets the readers and MoveNext walks the uids in order, seeking the
 * geometry file and calling LoadCurrentShape, which decodes one record into one of four reused
 * shape objects and then styles it through ApplyShapeParams. Attribute reads go through
 * getFieldInternal and getBindedFieldInternal, which keep the ADO cursor on the requested uid
 * before reading.
 */
namespace LorlaRel.NDK {

  using LorlaRel.NDK;

       /// <summary>
       ///   Layer: <c>MapInfo (.tab)</c>.
       /// </summary>
	  [Elrevia.Delphi.TUnitName("LorlaRel.NDK.GisLayerTAB")]
    public partial class TGIS_LayerTAB : TGIS_LayerVector {
        /// <summary>
        /// Geometry reader. LoadCurrentShape reads from its current Position, so every caller seeks
        /// it to an offset taken from idFile first.
        /// </summary>
        internal TGIS_FileTAB_MAP mapFile;
        /// <summary>
        /// Index that turns a uid into an offset in mapFile. A record whose Offset is not above
        /// zero has no geometry, and MoveNext and GetShape treat that uid as empty.
        /// </summary>
        internal TGIS_FileTAB_ID idFile;
        /// <summary>
        /// Attribute source when Prerecognize in setUp returns 1 or 2. setUp assigns at most one of
        /// dbfFile and dbAdo, and the field readers test dbfFile first.
        /// </summary>
        internal TGIS_FileDBF dbfFile;
        /// <summary>
        /// Attribute source when Prerecognize returns 4. Its query cursor is moved by MoveFirst,
        /// MoveNext and PositionDbAdoRecord.
        /// </summary>
        internal TGIS_DbAdo dbAdo;
        /// <summary>
        /// Cached highest uid. setUp sets it to -1, meaning not yet computed; GetLastUid fills it
        /// by a full scan and GetNewUid increments it.
        /// </summary>
        internal int lastUid;
        /// <summary>
        /// The uid that MoveNext reads next. MoveFirst starts it at 1 and MoveNext increments it
        /// after each shape it returns.
        /// </summary>
        internal int currentUid;
        /// <summary>
        /// Shape produced by the last load, or null. Eof reports true while it is null.
        /// </summary>
        internal TGIS_Shape currentShape;
        /// <summary>
        /// pointShape, arcShape, polygonShape and multiPointShape are created once and Recreated
        /// for each record, so a shape handed out earlier has its contents replaced by the next
        /// load of the same geometry kind.
        /// </summary>
        internal TGIS_ShapePoint pointShape;
        internal TGIS_ShapeArc arcShape;
        internal TGIS_ShapePolygon polygonShape;
        internal TGIS_ShapeMultiPoint multiPointShape;
        /// <summary>
        /// Header of the record just read by LoadCurrentShape; its RecordType selects the decoding
        /// branch and its RecordNumber becomes the shape uid.
        /// </summary>
        internal TGIS_RecordTAB_MAP currentRecord;
        /// <summary>
        /// Scratch table for multi-part records, resized to the part count of each record and
        /// refilled before any points are read.
        /// </summary>
        internal TGIS_LayerTAB.PartInfo[] partTable;
        /// <summary>
        /// Table name taken from the TAB file in setUp; it is formatted into every ADO query.
        /// </summary>
        internal string tableName;
        /// <summary>
        /// True between MoveFirst and the first loaded record, so that MoveNext does not advance
        /// the freshly opened ADO cursor past its first row.
        /// </summary>
        internal bool atFirstRecord;
			/// <summary>
			///   Create a layer instance.
			/// </summary>
	  public TGIS_LayerTAB (
		) {
			// Marks the layer as persistent, that is, backed by files.
			FSubType |= TGIS_LayerSubType.gisLayerSubTypePersistent;

			mapFile = null;
			dbfFile = null;
			dbAdo = null;
			pointShape = null;
			multiPointShape = null;
			arcShape = null;
			polygonShape = null;
			// The four reusable shapes start with uid -1 and no layer; LoadCurrentShape Recreates
			// them with the record number and this layer before use.
			pointShape = new TGIS_ShapePoint( null, null, false, -1, null );
			multiPointShape = new TGIS_ShapeMultiPoint( null, null, false, -1, null );
			arcShape = new TGIS_ShapeArc( null, null, false, -1, null );
			polygonShape = new TGIS_ShapePolygon( null, null, false, -1, null );
		}
       /// <summary>
       /// The TAB path is the layer Path itself, unchanged; the other path getters derive from it.
       /// </summary>
       internal virtual string GetTabPath(
        ) {
            string result = Path;
            return result;
        }

       /// <summary>
       /// Takes Path without its extension and appends a fixed suffix decoded by TextHelpers; the
       /// DAT, DBF and ID getters follow the same pattern with their own suffixes.
       /// </summary>
       internal virtual string GetMapPath(
        ) {
            string result = LorlaRel.NDK.Units.GisDefs.GetPathNoExt( Path ) + TextHelpers.DecodeBase64Unicode("LgBtAGEAcAA=");
            return result;
        }

       internal virtual string GetDatPath(
        ) {
            string result = LorlaRel.NDK.Units.GisDefs.GetPathNoExt( Path ) + TextHelpers.DecodeBase64Unicode("LgBkAGEAdAA=");
            return result;
        }

       internal virtual string GetDbfPath(
        ) {
            string result = LorlaRel.NDK.Units.GisDefs.GetPathNoExt( Path ) + TextHelpers.DecodeBase64Unicode("");
            return result;
        }

       internal virtual string GetIdPath(
        ) {
            string result = LorlaRel.NDK.Units.GisDefs.GetPathNoExt( Path ) + TextHelpers.DecodeBase64Unicode("LgBpAGQA");
            return result;
        }

       /// <summary>
       /// The R-tree file path is built the same way from PathTAB, with its own decoded suffix.
       /// </summary>
       protected internal override string getPathRTree(
        ) {
            string result = LorlaRel.NDK.Units.GisDefs.GetPathNoExt( PathTAB ) + TextHelpers.DecodeBase64Unicode("LgByAHQAcgBlAGUA");
            return result;
        }

       /// <summary>
       /// Decodes the record at mapFile's current Position into currentShape, or leaves
       /// currentShape null for record types it does not handle. Most handled types come in pairs:
       /// the first number of a pair reads coordinates in compressed form and the second in full
       /// form, which changes how wide each coordinate, extent and point count is. The shape is
       /// locked during building, styled with the pen, brush and symbol indexes gathered along the
       /// way, unlocked, and then passed through getEdited.
       /// </summary>
       internal void LoadCurrentShape(
        ) {
            hourglassShake();
            bool compressed;
            uint offset;
            uint dataSize;
            uint pointsCount;
            uint partsCount;
            uint headerSize;
            uint partPointCount;
            uint partOffset;
            uint textLength;
            ushort justification;
            double angle;
            int fontColor;
            int backColor;
            byte byteLow;
            byte byteMid;
            byte byteHigh;
            int startValue;
            int endValue;
            double startAngle;
            double endAngle;
            double angleStep;
            double currentAngle;
            double radiusX;
            double radiusY;
            TGIS_Extent extent;
            TGIS_Point center;
            int part;
            int point;
            // label starts null; string.Concat treats null as empty, so the text branch builds the
            // label from nothing.
            string label = null;
            // penIndex, brushIndex and symbolIndex stay 0 unless a branch reads them;
            // ApplyShapeParams treats 0 as no style entry.
            byte penIndex = 0;
            byte brushIndex = 0;
            byte symbolIndex = 0;
            // Reads the record header, which must be the first thing read at the offset the caller
            // has set.
            currentRecord = mapFile.ReadRecord();
            currentShape = null;
            switch ( currentRecord.RecordType ) {
                // Every case whose body is only break yields no shape; MoveNext then skips that
                // uid and GetShape returns null for it.
                case 0: 
                    break;
                case 1: 
                case 2: 
                    // Types 1 and 2 give a single point. For the compressed form the block center
                    // is read before the coordinate, because the reads follow the record's byte
                    // order.
                    compressed = currentRecord.RecordType == 1;
                    if ( compressed ) {
                        mapFile.ReadCenterFromBlock(
                           );
                    }

                    // Recreate gives the reused shape this record's number as its uid; the
                    // internal lock stays on until Unlock after styling at the end of the method.
                    pointShape.Recreate( null, null, false, currentRecord.RecordNumber,
                     this );
                    pointShape.Lock( TGIS_Lock.gisLockInternal );
                    pointShape.AddPart(
                       );
                    pointShape.AddPoint( mapFile.ReadCoordinate( compressed )
                     );
                    // The symbol byte follows the coordinate and is kept for ApplyShapeParams.
                    symbolIndex = mapFile.ReadByte(
                       );
                    currentShape = pointShape;
                    break;
                case 3: 
                    break;
                case 4: 
                case 5: 
                    // Types 4 and 5 give a two-point line read from two consecutive coordinates.
                    compressed = currentRecord.RecordType == 4;
                    if ( compressed ) {
                        mapFile.ReadCenterFromBlock(
                           );
                    }

                    arcShape.Recreate( null, null, false, currentRecord.RecordNumber,
                     this );
                    arcShape.Lock( TGIS_Lock.gisLockInternal );
                    arcShape.AddPart(
                       );
                    arcShape.AddPoint( mapFile.ReadCoordinate( compressed ) );
                    arcShape.AddPoint( mapFile.ReadCoordinate( compressed ) );
                    penIndex = mapFile.ReadByte(
                       );
                    currentShape = arcShape;
                    break;
                case 6: 
                    break;
                case 7: 
                case 8: 
                    compressed = currentRecord.RecordType == 7;
                    // Types 7 and 8 give a polyline whose points lie elsewhere in the file. The
                    // header holds the data offset and the data size in bytes.
                    offset = mapFile.ReadLongword(
                        );
                    dataSize = mapFile.ReadLongword(
                        );
                    // The top bit of the size is cleared before the size is used as a byte count.
                    if ( ( dataSize & 0x80000000u ) != 0 ) {
                        dataSize = dataSize & 0x7FFFFFFFu;
                    }

                    // Two extra words exist only in the compressed header and are skipped so the
                    // following reads stay aligned.
                    if ( compressed ) {
                        mapFile.ReadWord(
                           );
                        mapFile.ReadWord(
                           );
                    }

                    mapFile.ReadCenter(
                       );
                    mapFile.ReadExtent( compressed );
                    penIndex = mapFile.ReadByte(
                       );
                    brushIndex = 0;
                    // The point count comes from the byte size, taking 4 bytes per compressed
                    // point and 8 per full one. For example, a dataSize of 80 gives 20 points when
                    // compressed and 10 when not.
                    if ( compressed ) {
                        pointsCount = dataSize >> 2;
                    }
                    else {
                        pointsCount = dataSize >> 3;
                    }

                    // The header is read in full before seeking to the point data, since every
                    // read advances Position.
                    mapFile.Position = offset;
                    arcShape.Recreate( null, null, false, currentRecord.RecordNumber,
                     this );
                    arcShape.Lock( TGIS_Lock.gisLockInternal );
                    arcShape.AddPart(
                       );
                    for ( point = 1; point <= (int)pointsCount; point++ ) {
                        arcShape.AddPoint( mapFile.ReadCoordinate( compressed ) );
                    }

                    currentShape = arcShape;
                    break;
                case 9: 
                    break;
                case 10: 
                case 11: 
                    // Types 10 and 11 give an elliptical arc. The start and end angles are stored
                    // in tenths of a degree, and the extent's box is the ellipse that the arc lies
                    // on.
                    compressed = currentRecord.RecordType == 10;
                    startValue = mapFile.ReadWord(
                        );
                    endValue = mapFile.ReadWord(
                        );
                    mapFile.ReadCenterFromBlock(
                       );
                    extent = mapFile.ReadExtent( compressed );
                    penIndex = mapFile.ReadByte(
                       );
                    arcShape.Recreate( null, null, false, currentRecord.RecordNumber,
                     this );
                    // Quadrants 1, 3 and 0 keep the stored order; quadrants 2 and 4 swap start and
                    // end, so the arc is still traced from startAngle towards endAngle after
                    // mirroring.
                    if ( mapFile.CoordOriginQuadrant == 1 || mapFile.CoordOriginQuadrant
                          == 3 || mapFile.CoordOriginQuadrant == 0 ) {
                        startAngle = startValue / 10d;
                        endAngle = endValue / 10d;
                    }
                    else {
                        startAngle = endValue / 10d;
                        endAngle = startValue / 10d;
                    }

                    // Quadrants 2, 3 and 0 mirror the angles across the vertical axis, and 540 - a
                    // keeps results for angles above 180 within 0..360. For example, 300 becomes
                    // 240 and 90 becomes 90.
                    if ( mapFile.CoordOriginQuadrant == 2 || mapFile.CoordOriginQuadrant
                          == 3 || mapFile.CoordOriginQuadrant == 0 ) {
                        if ( startAngle <= 180.0 ) {
                            startAngle = 180 - startAngle;
                        }
                        else {
                            startAngle = 540 - startAngle;
                        }

                        if ( endAngle <= 180.0 ) {
                            endAngle = 180 - endAngle;
                        }
                        else {
                            endAngle = 540 - endAngle;
                        }
                    }

                    // Quadrants 3, 4 and 0 mirror across the horizontal axis. For example, in
                    // quadrant 3 a start value of 3000 is 300 degrees, becomes 240 after the
                    // previous step and 120 here.
                    if ( mapFile.CoordOriginQuadrant == 3 || mapFile.CoordOriginQuadrant
                          == 4 || mapFile.CoordOriginQuadrant == 0 ) {
                        startAngle = 360 - startAngle;
                        endAngle = 360 - endAngle;
                    }

                    arcShape.Lock( TGIS_Lock.gisLockInternal );
                    arcShape.AddPart(
                       );
                    // Converts degrees to radians for the Cos and Sin calls below.
                    startAngle = startAngle * 0.017453292519943295;
                    endAngle = endAngle * 0.017453292519943295;
                    // The arc is built as 90 points at equal angle steps from startAngle. For
                    // example, 0 to 90 degrees gives a step of 1 degree in radians.
                    angleStep = ( endAngle - startAngle ) / 90d;
                    // Center and half-widths of the extent define the ellipse. An extent from
                    // (0,0) to (10,4) gives center (5,2), radiusX 5 and radiusY 2.
                    center = LorlaRel.NDK.Units.GisDefs.GisPoint( ( extent.XMax + extent.XMin ) / 2d,
                     ( extent.YMax + extent.YMin ) / 2d );
                    radiusX = System.Math.Abs( extent.XMax - extent.XMin ) / 2d;
                    radiusY = System.Math.Abs( extent.YMax - extent.YMin ) / 2d;
                    for ( point = 0; point < 90; point++ ) {
                        currentAngle = startAngle + point * angleStep;
                        arcShape.AddPoint( LorlaRel.NDK.Units.GisDefs.GisPoint( center.X + radiusX * Elrevia.Delphi.Units.System.Cos(
                           currentAngle ), center.Y + radiusY * Elrevia.Delphi.Units.System.Sin( currentAngle ) ) );
                    }

                    currentShape = arcShape;
                    break;
                case 12: 
                    break;
                case 13: 
                case 14: 
                case 46: 
                case 47: 
                    {
                        // Types 13, 14, 46 and 47 give multi-part polygons; 13 and 46 are the
                        // compressed forms. After the fixed header comes a table of per-part
                        // headers at offset, followed by the coordinates.
                        compressed = currentRecord.RecordType == 13 || currentRecord.RecordType
                              == 46;
                        offset = mapFile.ReadLongword(
                           );
                        mapFile.ReadLongword(
                           );
                        partsCount = mapFile.ReadWord(
                           );
                        if ( compressed ) {
                            mapFile.ReadWord(
                              );
                            mapFile.ReadWord(
                              );
                        }

                        mapFile.ReadCenter(
                          );
                        mapFile.ReadExtent( compressed );
                        penIndex = mapFile.ReadByte(
                           );
                        brushIndex = mapFile.ReadByte(
                           );
                        // The polygon is recreated before parts are added, so points from the
                        // previous polygon record do not carry over.
                        polygonShape.Recreate( null, null, false, currentRecord.RecordNumber,
                         this );
                        polygonShape.Lock( TGIS_Lock.gisLockInternal );
                        mapFile.Position = offset;
                        // partTable is sized to this record's part count; it is filled completely
                        // before any point is read.
                        System.Array.Resize( ref partTable, (int)partsCount );
                        for ( part = 1; part <= (int)partsCount; part++ ) {
                            // Types 46 and 47 use 28-byte part headers with a 4-byte point count;
                            // the others use 24-byte headers with a 2-byte count.
                            if ( currentRecord.RecordType == 47 || currentRecord.RecordType
                                  == 46 ) {
                                headerSize = 28u;
                                partPointCount = mapFile.ReadLongword(
                                   );
                            }
                            else {
                                headerSize = 24u;
                                partPointCount = mapFile.ReadWord(
                                   );
                            }

                            mapFile.ReadWord(
                              );
                            mapFile.ReadExtent( compressed );
                            // The stored part offset is measured from the start of the header
                            // table, so the size of all part headers is subtracted and the result
                            // is divided by 8. For example, with 2 parts of 24 bytes and a stored
                            // value of 208, (208 - 48) >> 3 is 20, giving Position 160 for full
                            // coordinates or 80 for compressed ones.
                            partOffset = ( mapFile.ReadLongword(
                               ) - partsCount * headerSize ) >> 3;
                            partTable[ part - 1 ].PointCount = (int)partPointCount;
                            if ( compressed ) {
                                partTable[ part - 1 ].Position = (int)partOffset << 2;
                            }
                            else {
                                partTable[ part - 1 ].Position = (int)partOffset << 3;
                            }
                        }

                        // After the loop Position sits just past the last part header. That point
                        // is the base that each part's Position is added to.
                        offset = (uint)mapFile.Position;
                        for ( part = 1; part <= (int)partsCount; part++ ) {
                            // Each part resets to the base and then moves by its own offset, so
                            // parts are read from where the table says, not one after another.
                            mapFile.Position = offset;
                            mapFile.Move( partTable[ part - 1 ].Position );
                            polygonShape.AddPart(
                               );
                            for ( point = 1; point <= partTable[ part - 1 ].PointCount; point++ ) {
                                polygonShape.AddPoint( mapFile.ReadCoordinate( compressed ) );
                            }
                        }

                        currentShape = polygonShape;
                        break;
                    }
                case 15: 
                    break;
                case 16: 
                case 17: 
                    currentShape = null;
                    // Types 16 and 17 give a text label placed at a point. The string itself is
                    // stored at offset and read last.
                    compressed = currentRecord.RecordType == 16;
                    if ( compressed ) {
                        mapFile.ReadCenterFromBlock(
                           );
                    }

                    offset = mapFile.ReadLongword(
                        );
                    textLength = mapFile.ReadWord(
                        );
                    justification = mapFile.ReadWord(
                        );
                    // The rotation angle is stored in tenths of a degree.
                    angle = (uint)mapFile.ReadWord() / 10d;
                    mapFile.ReadWord(
                       );
                    byteLow = mapFile.ReadByte(
                       );
                    byteMid = mapFile.ReadByte(
                       );
                    byteHigh = mapFile.ReadByte(
                       );
                    // Builds a color from three bytes with the last byte as the most significant.
                    // For example, the bytes 0x10, 0x20, 0x30 give 0x302010.
                    fontColor = ( byteHigh << 8 << 8 ) + ( byteMid << 8 ) + byteLow;
                    byteLow = mapFile.ReadByte(
                       );
                    byteMid = mapFile.ReadByte(
                       );
                    byteHigh = mapFile.ReadByte(
                       );
                    backColor = ( byteHigh << 8 << 8 ) + ( byteMid << 8 ) + byteLow;
                    pointShape.Recreate( null, null, false, currentRecord.RecordNumber,
                     this );
                    pointShape.Lock( TGIS_Lock.gisLockInternal );
                    pointShape.AddPart(
                       );
                    pointShape.AddPoint( mapFile.ReadCoordinate( compressed )
                     );
                    // Label styling is set only when IgnoreShapeParams is false. Rotate takes the
                    // negated angle in radians.
                    if ( ! IgnoreShapeParams ) {
                        pointShape.Params.Labels.Rotate = -angle * 0.017453292519943295;
                        pointShape.Params.Labels.Color = LorlaRel.NDK.Units.GisDefs.ConvertColor( (Elrevia.Vcl.TColor)backColor );
                        pointShape.Params.Labels.FontColor = LorlaRel.NDK.Units.GisDefs.ConvertColor( (Elrevia.Vcl.TColor)fontColor );
                        pointShape.Params.Labels.Allocator = false;
                        pointShape.Params.Labels.Alignment = TGIS_LabelAlignment.gisLabelAlignmentLeftJustify;
                        // Justification bits pick the label position; see LabelPosition.
                        pointShape.Params.Labels.Position = LabelPosition( justification );
                        if ( compressed ) {
                            mapFile.ReadWord(
                               );
                        }
                        else {
                            mapFile.ReadLongword(
                               );
                        }
                    }

                    mapFile.ReadByte(
                       );
                    mapFile.ReadExtent( compressed );
                    penIndex = mapFile.ReadByte(
                       );
                    // Jumps to the text data after the fixed fields. Each byte is turned into a
                    // character through bdz and appended, textLength characters in all.
                    mapFile.Position = offset;
                    for ( point = 1; point <= (int)textLength; point++ ) {
                        label = string.Concat( label, Elrevia.Delphi.Units.System.bdz( (char)mapFile.ReadByte() ) );
                    }

                    // The text is stored in the first of the three extra fields that setUp adds,
                    // which setUp also makes the label field.
                    pointShape.SetField( TextHelpers.DecodeBase64Unicode("VABBAEIAXwBMAEEAQgBFAEwA"),
                     Elrevia.Vcl.VariantHelper.op_Implicit( label ) );
                    currentShape = pointShape;
                    break;
                case 18: 
                    break;
                case 19: 
                case 20: 
                    // Types 19 and 20 give a rectangle, built as a four-corner polygon from the
                    // extent.
                    compressed = currentRecord.RecordType == 19;
                    if ( compressed ) {
                        mapFile.ReadCenterFromBlock(
                           );
                    }

                    extent = mapFile.ReadExtent( compressed );
                    penIndex = mapFile.ReadByte(
                       );
                    brushIndex = mapFile.ReadByte(
                       );
                    polygonShape.Recreate( null, null, false, currentRecord.RecordNumber,
                     this );
                    polygonShape.Lock( TGIS_Lock.gisLockInternal );
                    polygonShape.AddPart(
                       );
                    polygonShape.AddPoint( LorlaRel.NDK.Units.GisDefs.GisPoint( extent.XMin, extent.YMin ) );
                    polygonShape.AddPoint( LorlaRel.NDK.Units.GisDefs.GisPoint( extent.XMax, extent.YMin ) );
                    polygonShape.AddPoint( LorlaRel.NDK.Units.GisDefs.GisPoint( extent.XMax, extent.YMax ) );
                    polygonShape.AddPoint( LorlaRel.NDK.Units.GisDefs.GisPoint( extent.XMin, extent.YMax ) );
                    currentShape = polygonShape;
                    break;
                case 21: 
                    break;
                // Types 22 and 23 also give a four-corner polygon from the extent. The two extra
                // values before the extent are 2-byte words in compressed form and 4-byte integers
                // otherwise; they are skipped.
                case 22: 
                case 23: 
                    compressed = currentRecord.RecordType == 22;
                    if ( compressed ) {
                        mapFile.ReadCenterFromBlock(
                           );
                    }

                    if ( compressed ) {
                        mapFile.ReadWord(
                           );
                        mapFile.ReadWord(
                           );
                    }
                    else {
                        mapFile.ReadLongint(
                           );
                        mapFile.ReadLongint(
                           );
                    }

                    extent = mapFile.ReadExtent( compressed );
                    penIndex = mapFile.ReadByte(
                       );
                    brushIndex = mapFile.ReadByte(
                       );
                    polygonShape.Recreate( null, null, false, currentRecord.RecordNumber,
                     this );
                    polygonShape.Lock( TGIS_Lock.gisLockInternal );
                    polygonShape.AddPart(
                       );
                    polygonShape.AddPoint( LorlaRel.NDK.Units.GisDefs.GisPoint( extent.XMin, extent.YMin ) );
                    polygonShape.AddPoint( LorlaRel.NDK.Units.GisDefs.GisPoint( extent.XMax, extent.YMin ) );
                    polygonShape.AddPoint( LorlaRel.NDK.Units.GisDefs.GisPoint( extent.XMax, extent.YMax ) );
                    polygonShape.AddPoint( LorlaRel.NDK.Units.GisDefs.GisPoint( extent.XMin, extent.YMax ) );
                    currentShape = polygonShape;
                    break;
                case 24: 
                    break;
                case 25: 
                case 26: 
                    // Types 25 and 26 give a full ellipse inscribed in the extent, stroked from 0
                    // to 2π with 90 segments.
                    compressed = currentRecord.RecordType == 25;
                    mapFile.ReadCenterFromBlock(
                       );
                    extent = mapFile.ReadExtent( compressed );
                    penIndex = mapFile.ReadByte(
                       );
                    brushIndex = mapFile.ReadByte(
                       );
                    arcShape.Recreate( null, null, false, currentRecord.RecordNumber,
                     this );
                    arcShape.Lock( TGIS_Lock.gisLockInternal );
                    arcShape.AddPart(
                       );
                    arcShape.StrokeArc( LorlaRel.NDK.Units.GisDefs.GisPoint3D( ( extent.XMax + extent.XMin ) / 2d,
                     ( extent.YMax + extent.YMin ) / 2d, 0d, 0d ), System.Math.Abs( extent.XMax - extent.XMin ) / 2d,
                     System.Math.Abs( extent.YMax - extent.YMin ) / 2d, 0d,
                     2 * System.Math.PI, 0d, 90 );
                    currentShape = arcShape;
                    break;
                case 27: 
                    break;
                case 28: 
                    break;
                case 29: 
                    break;
                case 30: 
                    break;
                case 31: 
                    break;
                case 32: 
                    break;
                case 33: 
                    break;
                case 34: 
                    break;
                case 35: 
                    break;
                case 36: 
                    break;
                case 37: 
                case 38: 
                case 49: 
                case 50: 
                    {
                        // Types 37, 38, 49 and 50 give multi-part lines, read the same way as the
                        // multi-part polygons: a part-header table, then offsets relative to its
                        // end.
                        compressed = currentRecord.RecordType == 37 || currentRecord.RecordType
                              == 49;
                        offset = mapFile.ReadLongword(
                           );
                        mapFile.ReadLongword(
                           );
                        partsCount = mapFile.ReadWord(
                           );
                        if ( compressed ) {
                            mapFile.ReadWord(
                              );
                            mapFile.ReadWord(
                              );
                        }

                        mapFile.ReadCenter(
                          );
                        mapFile.ReadExtent( compressed );
                        // The pen and brush bytes here are read and not kept, so penIndex stays at
                        // its initial 0 for these records.
                        mapFile.ReadByte(
                           );
                        mapFile.ReadByte(
                           );
                        arcShape.Recreate( null, null, false, currentRecord.RecordNumber,
                         this );
                        arcShape.Lock( TGIS_Lock.gisLockInternal );
                        mapFile.Position = offset;
                        System.Array.Resize( ref partTable, (int)partsCount );
                        for ( part = 1; part <= (int)partsCount; part++ ) {
                            if ( currentRecord.RecordType == 50 || currentRecord.RecordType
                                  == 49 ) {
                                headerSize = 28u;
                                partPointCount = mapFile.ReadLongword(
                                   );
                            }
                            else {
                                headerSize = 24u;
                                partPointCount = mapFile.ReadWord(
                                   );
                            }

                            mapFile.ReadWord(
                              );
                            mapFile.ReadExtent( compressed );
                            partOffset = ( mapFile.ReadLongword(
                               ) - partsCount * headerSize ) >> 3;
                            partTable[ part - 1 ].PointCount = (int)partPointCount;
                            if ( compressed ) {
                                partTable[ part - 1 ].Position = (int)partOffset << 2;
                            }
                            else {
                                partTable[ part - 1 ].Position = (int)partOffset << 3;
                            }
                        }

                        offset = (uint)mapFile.Position;
                        for ( part = 1; part <= (int)partsCount; part++ ) {
                            mapFile.Position = offset;
                            mapFile.Move( partTable[ part - 1 ].Position );
                            arcShape.AddPart(
                               );
                            for ( point = 1; point <= partTable[ part - 1 ].PointCount; point++ ) {
                                arcShape.AddPoint( mapFile.ReadCoordinate( compressed ) );
                            }
                        }

                        currentShape = arcShape;
                        break;
                    }
                case 39: 
                    break;
                case 40: 
                case 41: 
                    // Types 40 and 41 give a point with a symbol index and a 3-byte color built
                    // like the text colors; the bytes in between are skipped to stay aligned.
                    compressed = currentRecord.RecordType == 40;
                    if ( compressed ) {
                        mapFile.ReadCenterFromBlock(
                           );
                    }

                    symbolIndex = mapFile.ReadByte(
                       );
                    mapFile.ReadByte(
                       );
                    mapFile.ReadWord(
                       );
                    byteLow = mapFile.ReadByte(
                       );
                    byteMid = mapFile.ReadByte(
                       );
                    byteHigh = mapFile.ReadByte(
                       );
                    fontColor = ( byteHigh << 8 << 8 ) + ( byteMid << 8 ) + byteLow;
                    mapFile.ReadByte(
                       );
                    mapFile.ReadByte(
                       );
                    mapFile.ReadByte(
                       );
                    mapFile.ReadWord(
                       );
                    pointShape.Recreate( null, null, false, currentRecord.RecordNumber,
                     this );
                    pointShape.Lock( TGIS_Lock.gisLockInternal );
                    pointShape.AddPart(
                       );
                    pointShape.AddPoint( mapFile.ReadCoordinate( compressed )
                     );
                    // The marker color is set directly, whether or not IgnoreShapeParams is set.
                    // ApplyShapeParams may still overwrite it or set the size to 0.
                    pointShape.Params.Marker.Color = LorlaRel.NDK.Units.GisDefs.ConvertColor( (Elrevia.Vcl.TColor)fontColor );
                    currentShape = pointShape;
                    break;
                case 42: 
                    break;
                case 43: 
                case 44: 
                    // Types 43 and 44 give a point; two bytes before the coordinate are skipped
                    // and the symbol byte follows it.
                    compressed = currentRecord.RecordType == 43;
                    if ( compressed ) {
                        mapFile.ReadCenterFromBlock(
                           );
                    }

                    mapFile.ReadByte(
                       );
                    mapFile.ReadByte(
                       );
                    pointShape.Recreate( null, null, false, currentRecord.RecordNumber,
                     this );
                    pointShape.Lock( TGIS_Lock.gisLockInternal );
                    pointShape.AddPart(
                       );
                    pointShape.AddPoint( mapFile.ReadCoordinate( compressed )
                     );
                    symbolIndex = mapFile.ReadByte(
                       );
                    currentShape = pointShape;
                    break;
                case 45: 
                    break;
                case 48: 
                    break;
                case 51: 
                    break;
                case 52: 
                case 53: 
                    // Types 52 and 53 give a multipoint. The header holds the data offset and the
                    // point count, and the points are read after seeking to offset.
                    compressed = currentRecord.RecordType == 52;
                    offset = mapFile.ReadLongword(
                        );
                    pointsCount = mapFile.ReadLongword(
                        );
                    mapFile.ReadLongint(
                       );
                    mapFile.ReadLongint(
                       );
                    mapFile.ReadLongint(
                       );
                    mapFile.ReadByte(
                       );
                    mapFile.ReadByte(
                       );
                    mapFile.ReadByte(
                       );
                    symbolIndex = mapFile.ReadByte(
                       );
                    penIndex = 0;
                    brushIndex = 0;
                    mapFile.ReadByte(
                       );
                    if ( compressed ) {
                        mapFile.ReadCenterFromBlock(
                           );
                    }

                    mapFile.Position = offset;
                    multiPointShape.Recreate( null, null, false, currentRecord.RecordNumber,
                     this );
                    multiPointShape.Lock( TGIS_Lock.gisLockInternal );
                    multiPointShape.AddPart(
                       );
                    for ( point = 1; point <= (int)pointsCount; point++ ) {
                        multiPointShape.AddPoint( mapFile.ReadCoordinate( compressed ) );
                    }

                    currentShape = multiPointShape;
                    break;
            }
            // Styling uses currentShape, so it must run after the branch has set it and before
            // Unlock. getEdited's result then replaces currentShape.
            if ( currentShape != null ) {
                ApplyShapeParams( currentShape.ShapeType, brushIndex, penIndex, symbolIndex );
                currentShape.Unlock(
                   );
                currentShape = getEdited( currentShape );
            }

        }


       /// <summary>
       /// Styles currentShape from the geometry file's pen, brush and symbol tables, depending on
       /// the shape type. The indexes are 1-based, and an index of 0 or beyond the table length
       /// counts as no entry. Nothing is styled when IgnoreShapeParams is true. It reads
       /// currentShape rather than a parameter, so LoadCurrentShape calls it only after setting
       /// that field.
       /// </summary>
       internal void ApplyShapeParams(
          [System.Runtime.InteropServices.In] TGIS_ShapeType _shapeType ,
          [System.Runtime.InteropServices.In] int _brushIndex ,
          [System.Runtime.InteropServices.In] int _penIndex ,
          [System.Runtime.InteropServices.In] int _symbolIndex
           ) {
            TGIS_ParamsArea area;
            TGIS_ParamsLine line;
            TGIS_ParamsMarker marker;
            if ( _shapeType == TGIS_ShapeType.gisShapeTypePoint || _shapeType == TGIS_ShapeType.gisShapeTypeMultiPoint ) {
                if ( ! IgnoreShapeParams ) {
                    marker = currentShape.Params.Marker;
                    // For points a valid pen color wins; otherwise the symbol table is tried.
                    if ( _penIndex > 0 && _penIndex <= ( mapFile.TabPenDef == null ? 0
                     : mapFile.TabPenDef.Length ) ) {
                        marker.Color = LorlaRel.NDK.Units.GisDefs.ConvertColor( (Elrevia.Vcl.TColor)mapFile.TabPenDef[ _penIndex - 1
                          ].rgbColor );
                    }
                    else if ( Elrevia.Delphi.Units.System.bck( Elrevia.Delphi.Units.System.bcb(
                       1, ( mapFile.TabSymbolDef == null ? 0 : mapFile.TabSymbolDef.Length ), 32 ),
                       _symbolIndex, 32 ) ) {
                        // A symbol entry sets the marker color and stores its symbol number in the
                        // third extra field that setUp adds.
                        marker.Color = LorlaRel.NDK.Units.GisDefs.ConvertColor( (Elrevia.Vcl.TColor)mapFile.TabSymbolDef[ _symbolIndex - 1
                          ].rgbColor );
                        currentShape.SetField( TextHelpers.DecodeBase64Unicode("VABBAEIAXwBTAFkATQBCAE8ATAA="),
                         Elrevia.Vcl.VariantHelper.op_Implicit( mapFile.TabSymbolDef[ _symbolIndex - 1
                         ].nSymbolNo ) );
                    }
                    else {
                        // With neither a pen nor a symbol entry the marker size is set to 0.
                        marker.Size = 0;
                    }

                }

            }
            else if ( _shapeType == TGIS_ShapeType.gisShapeTypeArc ) {
                // Lines are styled only when a pen index is given and the pen table is not empty;
                // the inner check also rejects indexes beyond the table.
                if ( ! IgnoreShapeParams && _penIndex > 0 && ( mapFile.TabPenDef
                 == null ? 0 : mapFile.TabPenDef.Length ) > 0 ) {
                    if ( _penIndex <= ( mapFile.TabPenDef == null ? 0 : mapFile.TabPenDef.Length )
                         ) {
                        line = currentShape.Params.Line;
                        line.Color = LorlaRel.NDK.Units.GisDefs.ConvertColor( (Elrevia.Vcl.TColor)mapFile.TabPenDef[ _penIndex - 1
                          ].rgbColor );
                        line.Width = PenWidth( mapFile.TabPenDef[ _penIndex - 1
                         ] );
                        // Maps the pen's pattern number to a pen style. Numbers not listed keep
                        // whatever style the shape already has.
                        switch ( mapFile.TabPenDef[ _penIndex - 1
                         ].nLinePattern ) {
                            case 2: {
                                line.Style = TGIS_PenStyle.gisPsSolid;
                                break;
                            }
                            case 3 : 
                            case 4 : 
                            case 10: {
                                line.Style = TGIS_PenStyle.gisPsDot;
                                break;
                            }
                            case 5: {
                                line.Style = TGIS_PenStyle.gisPsDash;
                                break;
                            }
                            case 14: 
                            case 15: 
                            case 23: 
                            case 25: {
                                line.Style = TGIS_PenStyle.gisPsDashDot;
                                break;
                            }
                            case 20: 
                            case 21: 
                            case 24: {
                                line.Style = TGIS_PenStyle.gisPsDashDotDot;
                                break;
                            }
                            // Pattern 193 changes width and outline instead of style, and the
                            // width of 30 replaces the one set from PenWidth above.
                            case 193: {
                                line.Width = 30;
                                line.OutlineWidth = 1;
                                break;
                            }
                            default: 
                                break;
                        }

                        // The raw pattern number is also kept in the second extra field that setUp
                        // adds, whatever style it mapped to.
                        currentShape.SetField( TextHelpers.DecodeBase64Unicode("VABBAEIAXwBMAEkATgBFAA=="),
                         Elrevia.Vcl.VariantHelper.op_Implicit( mapFile.TabPenDef[ _penIndex
                         - 1].nLinePattern ) );
                    }

                }

            }
            else if ( _shapeType == TGIS_ShapeType.gisShapeTypePolygon ) {
                // For polygons a valid brush gives the fill color and pattern; the pen, if valid,
                // gives the outline.
                if ( ! IgnoreShapeParams && _brushIndex > 0 && _brushIndex <= ( mapFile.TabBrushDef
                 == null ? 0 : mapFile.TabBrushDef.Length ) ) {
                    area = currentShape.Params.Area;
                    area.Color = LorlaRel.NDK.Units.GisDefs.ConvertColor( (Elrevia.Vcl.TColor)mapFile.TabBrushDef[ _brushIndex - 1
                     ].rgbFGColor );
                    switch ( mapFile.TabBrushDef[ _brushIndex - 1
                     ].nFillPattern ) {
                        // Pattern 0 leaves the current pattern as it is, as do numbers above 8.
                        case 0: {
                            break;
                        }
                        case 1: {
                            area.Pattern = TGIS_BrushStyle.gisBsClear;
                            break;
                        }
                        case 2: {
                            area.Pattern = TGIS_BrushStyle.gisBsSolid;
                            break;
                        }
                        case 3: {
                            area.Pattern = TGIS_BrushStyle.gisBsHorizontal;
                            break;
                        }
                        case 4: {
                            area.Pattern = TGIS_BrushStyle.gisBsVertical;
                            break;
                        }
                        case 5: {
                            area.Pattern = TGIS_BrushStyle.gisBsBDiagonal;
                            break;
                        }
                        case 6: {
                            area.Pattern = TGIS_BrushStyle.gisBsFDiagonal;
                            break;
                        }
                        case 7: {
                            area.Pattern = TGIS_BrushStyle.gisBsCross;
                            break;
                        }
                        case 8: {
                            area.Pattern = TGIS_BrushStyle.gisBsDiagCross;
                            break;
                        }
                        default: 
                            break;
                    }

                    if ( _penIndex > 0 && _penIndex <= ( mapFile.TabPenDef
                     == null ? 0 : mapFile.TabPenDef.Length ) ) {
                        area.OutlineColor = LorlaRel.NDK.Units.GisDefs.ConvertColor( (Elrevia.Vcl.TColor)mapFile.TabPenDef[ _penIndex
                         - 1].rgbColor );
                        area.OutlineWidth = PenWidth( mapFile.TabPenDef[
                         _penIndex - 1] );
                    }
                    else {
                        // Without a valid pen the outline falls back to color 0 with width 1.
                        area.OutlineColor = LorlaRel.NDK.Units.GisDefs.ConvertColor( (Elrevia.Vcl.TColor)0 );
                        area.OutlineWidth = 1;
                    }

                }
                else if ( ! IgnoreShapeParams ) {
                    area = currentShape.Params.Area;
                    area.Pattern = TGIS_BrushStyle.gisBsClear;
                    if ( _penIndex > 0 && _penIndex <= ( mapFile.TabPenDef
                     == null ? 0 : mapFile.TabPenDef.Length ) ) {
                        area.OutlineColor = LorlaRel.NDK.Units.GisDefs.ConvertColor( (Elrevia.Vcl.TColor)mapFile.TabPenDef[ _penIndex
                         - 1].rgbColor );
                    }
                    else {
                        area.OutlineColor = LorlaRel.NDK.Units.GisDefs.ConvertColor( (Elrevia.Vcl.TColor)0 );
                        area.OutlineWidth = 1;
                    }

                }

            }

        }

       /// <summary>
       /// Builds the field list from the ADO table. It opens a query formed from the table name and
       /// the uid column name, passes its structure to AddDbAdoField once per column, and closes
       /// it.
       /// </summary>
       internal void LoadDbAdoStructure(
        ) {
            dbAdo.sqlQueryOpen( Elrevia.Vcl.Units.SysUtils.Format(
             TextHelpers.DecodeBase64Unicode("UwBFAEwARQBDAFQAIAAqACAARgBSAE8ATQAgACUAcwAgAFcASABFAFIARQAgACUAcwA9ADAA")
             , new System.Object[] { (System.Object)(tableName), (System.Object)(TextHelpers.DecodeBase64Unicode("TQBBAFAASQBOAEYATwBfAEkARAA=")
             ) } ) );
            dbAdo.sqlQueryStructure(TextHelpers.DecodeBase64Unicode("TQBBAFAASQBOAEYATwBfAEkARAA="), new
             TGIS_OnLayerAddField( this.AddDbAdoField ) );
            dbAdo.sqlQueryClose(
               );
        }

       /// <summary>
       /// Callback for each column of the ADO structure. The field is always added; when its name
       /// matches _uidName, ignoring case, the field just added is marked file-format, read-only
       /// and hidden. This relies on AddFieldInternal appending at the end of Fields.
       /// </summary>
       internal void AddDbAdoField(
          [System.Runtime.InteropServices.In] string _uidName ,
          [System.Runtime.InteropServices.In] string _name ,
          [System.Runtime.InteropServices.In] TGIS_FieldType _type ,
          [System.Runtime.InteropServices.In] int _width ,
          [System.Runtime.InteropServices.In] int _decimal ,
          [System.Runtime.InteropServices.In] [ System.Runtime.InteropServices.DefaultParameterValue( true ) ] bool _saved ,
          [System.Runtime.InteropServices.In] [ System.Runtime.InteropServices.DefaultParameterValue( 0 ) ] int _binary
           ) {
            AddFieldInternal( _name, _type, _width, _decimal, _saved, _binary );
            if ( Elrevia.Vcl.Units.SysUtils.CompareText(
               _name, _uidName) == 0 && Fields.Count > 0 ) {
                TGIS_FieldInfo fieldInfo = FieldInfo( Fields.Count - 1 );
                fieldInfo.FileFormat = true;
                fieldInfo.ReadOnly = true;
                fieldInfo.Hidden = true;
            }

        }

       /// <summary>
       /// Moves the ADO query to the row of _uid. If the open query is not at its end and its uid
       /// column already equals _uid, it returns false and leaves the query as it is. Otherwise it
       /// closes the query, reopens it filtered on _uid and returns true. Callers ignore the result
       /// and test sqlQueryEof afterwards, which is true when no row has that uid.
       /// </summary>
       internal bool PositionDbAdoRecord(
          [System.Runtime.InteropServices.In] int _uid
           ) {
            bool result = true;
            if ( ! dbAdo.sqlQueryEof() && Elrevia.Vcl.VariantHelper.op_Equality(
               dbAdo.sqlQueryGetField( TextHelpers.DecodeBase64Unicode("TQBBAFAASQBOAEYATwBfAEkARAA=") ), Elrevia.Vcl.VariantHelper.op_Implicit( _uid ) ) ) {
                result = false;
            }

            if ( result ) {
                dbAdo.sqlQueryClose(
                   );
                dbAdo.sqlQueryOpen( Elrevia.Vcl.Units.SysUtils.Format(
                 TextHelpers.DecodeBase64Unicode("UwBFAEwARQBDAFQAIAAqACAARgBSAE8ATQAgACUAcwAgAFcASABFAFIARQAgACUAcwA9ACUAZAA=")
                 , new System.Object[] { (System.Object)(tableName), (System.Object)(TextHelpers.DecodeBase64Unicode("TQBBAFAASQBOAEYATwBfAEkARAA=")
                 ), (System.Object)(_uid) } ) );
            }

            return result;
        }

       /// <summary>
       /// Reads a named attribute of _uid. With a DBF source the name is looked up directly; with
       /// ADO the cursor is positioned first. The result is Unassigned when there is no source, no
       /// row or a query error.
       /// </summary>
       [return: Elrevia.Vcl.Variant]
       protected internal override System.Object getFieldInternal(
          [System.Runtime.InteropServices.In] int _uid ,
          [System.Runtime.InteropServices.In] string _field
           ) {
            System.Object result;
            if ( dbfFile != null ) {
                result = dbfFile.GetField( _uid, _field, -1 );
            }
            else if ( dbAdo != null ) {
                PositionDbAdoRecord( _uid );
                if ( ! dbAdo.sqlQueryEof() ) {
                    try {
                        // The three extra field names that setUp adds are not queried from ADO and
                        // return Unassigned; their values are set on shapes by LoadCurrentShape
                        // and ApplyShapeParams instead.
                        if ( Elrevia.Vcl.Units.SysUtils.CompareText(
                           TextHelpers.DecodeBase64Unicode("VABBAEIAXwBMAEEAQgBFAEwA") , _field ) != 0 && Elrevia.Vcl.Units.SysUtils.CompareText(
                           TextHelpers.DecodeBase64Unicode("VABBAEIAXwBMAEkATgBFAA==") , _field ) != 0 && Elrevia.Vcl.Units.SysUtils.CompareText(
                           TextHelpers.DecodeBase64Unicode("VABBAEIAXwBTAFkATQBCAE8ATAA=") , _field ) != 0 ) {
                            result = dbAdo.sqlQueryGetField( _field );
                        }
                        else {
                            result = Elrevia.Vcl.Units.Variants.Unassigned();
                        }

                    }
                    catch ( System.Exception ) {
                        result = Elrevia.Vcl.Units.Variants.Unassigned();
                    }

                }
                else {
                    result = Elrevia.Vcl.Units.Variants.Unassigned();
                }

            }
            else {
                result = Elrevia.Vcl.Units.Variants.Unassigned();
            }

            return result ;
        }


       /// <summary>
       /// Reads an attribute by field index for the shape passed as an object. A null or non-shape
       /// argument gives Unassigned. The DBF call passes an empty name so that the index is used.
       /// </summary>
       [return: Elrevia.Vcl.Variant]
       protected internal override System.Object getBindedFieldInternal(
          [System.Runtime.InteropServices.In] System.Object _shape ,
          [System.Runtime.InteropServices.In] int _field
           ) {
            TGIS_Shape shape = _shape as TGIS_Shape;
            System.Object result;
            if ( shape != null ) {
                if ( dbfFile != null ) {
                    result = dbfFile.GetField( shape.Uid, "", _field );
                }
                else if ( dbAdo != null ) {
                    PositionDbAdoRecord( shape.Uid );
                    if ( ! dbAdo.sqlQueryEof() ) {
                        try {
                            result = dbAdo.sqlQueryGetFieldById( _field );
                        }
                        catch ( System.Exception ) {
                            result = Elrevia.Vcl.Units.Variants.Unassigned();
                        }

                    }
                    else {
                        result = Elrevia.Vcl.Units.Variants.Unassigned();
                    }

                }
                else {
                    result = Elrevia.Vcl.Units.Variants.Unassigned();
                }

            }
            else {
                result = Elrevia.Vcl.Units.Variants.Unassigned();
            }

            return result ;
        }

       /// <summary>
       /// Opens the layer. It reads the TAB file to choose and open the attribute source and load
       /// fields, then opens the geometry and index files, adds the three extra fields, and sets
       /// units from the geometry header. tabFile is freed in the finally block even when
       /// recognition throws.
       /// </summary>
       protected internal override void setUp(
        ) {
            base.setUp(
               );
            TGIS_FileTAB tabFile = new TGIS_FileTAB( PathTAB, false );
            Elrevia.Vcl.TStrings connectionParams;
            object freed;
            try {
                // Prerecognize picks the source. 1 opens a DBF at PathDAT, 2 opens one at PathDBF,
                // 4 creates an ADO connection, and any other value throws a bad-format error
                // carrying PathTAB.
                switch ( tabFile.Prerecognize() ) {
                    case 1: {
                        dbfFile = new TGIS_FileDBF( PathDAT, this, false, null
                         , null);
                        break;
                    }
                    case 2: {
                        dbfFile = new TGIS_FileDBF( PathDBF, this, false, null
                         , null);
                        break;
                    }
                    case 4: {
                        dbAdo = new TGIS_DbAdo(
                           );
                        break;
                    }
                    default: {
                        throw new EGIS_Exception( LorlaRel.NDK.Units.GisResource.GIS_RS_ERR_FILEBADFORMAT,
                         PathTAB, 0 );
                    }
                }

                CodePage = tabFile.CodePage;
                if ( dbAdo != null ) {
                    // The ADO connection parameters are two constant strings; the second is
                    // completed with the layer's folder path and the TAB file's FilePath.
                    connectionParams = new Elrevia.Vcl.TStringList();
                    try {
                        connectionParams.Add( TextHelpers.DecodeBase64Unicode("RABJAEEATABFAEMAVAA9AE0AUwBKAEUAVAA="
                         ) );
                        connectionParams.Add( System.String.Concat( TextHelpers.DecodeBase64Unicode("QQBEAE8APQBQAHIAbwB2AGkAZABlAHIAPQBNAGkAYwByAG8AcwBvAGYAdAAuAEoAZQB0AC4ATwBMAEUARABCAC4ANAAuADAAOwBEAGEAdABhACAAUwBv" +
                         "AHUAcgBjAGUAPQA=")
                          , LorlaRel.NDK.Units.GisDefs.GetFilePath( Path ), tabFile.FilePath ) );
                        dbAdo.sqlConnect( connectionParams );
                    }
                    finally {
                        // The string list is released in finally, so it is freed even if
                        // sqlConnect throws.
                        freed = connectionParams;
                        LorlaRel.NDK.Units.GisDefs.FreeObject( ref freed );
                        connectionParams = freed as Elrevia.Vcl.TStrings;
                    }

                }

                tableName = tabFile.TableName;
                // DBF sources take their field list from the TAB file; ADO sources read it from
                // the table structure.
                if ( dbfFile != null ) {
                    tabFile.ReadFieldsStructure( this );
                }
                else {
                    LoadDbAdoStructure(
                       );
                }

            }
            finally {
                tabFile.Free(
                   );
            }

            // Marks the last uid as unknown, so the first GetLastUid call scans the layer.
            lastUid = -1;
            mapFile = new TGIS_FileTAB_MAP(PathMAP, false
             );
            mapFile.ReadHeader(
               );
            // The layer extent comes from the geometry header, so ReadHeader must run first.
            Extent = mapFile.Extent;
            idFile = new TGIS_FileTAB_ID(PathID, false
             );
            idFile.ReadHeader(
               );
            // Adds the three extra fields only if absent, and makes the first one the label field.
            // Any exception here is swallowed, so a failure leaves the field list as it stood.
            try {
                if ( FindField( TextHelpers.DecodeBase64Unicode("VABBAEIAXwBMAEEAQgBFAEwA") ) < 0 ) {
                    AddFieldInternal( TextHelpers.DecodeBase64Unicode("VABBAEIAXwBMAEEAQgBFAEwA"), TGIS_FieldType.gisFieldTypeString,
                     5, 0, true, 0 );
                }

                Params.Labels.Field = TextHelpers.DecodeBase64Unicode("VABBAEIAXwBMAEEAQgBFAEwA");
                if ( FindField( TextHelpers.DecodeBase64Unicode("VABBAEIAXwBMAEkATgBFAA==") ) < 0 ) {
                    AddFieldInternal( TextHelpers.DecodeBase64Unicode("VABBAEIAXwBMAEkATgBFAA=="), TGIS_FieldType.gisFieldTypeNumber,
                     5, 0, true, 0 );
                }

                if ( FindField( TextHelpers.DecodeBase64Unicode("VABBAEIAXwBTAFkATQBCAE8ATAA=") ) < 0
                     ) {
                    AddFieldInternal( TextHelpers.DecodeBase64Unicode("VABBAEIAXwBTAFkATQBCAE8ATAA="), TGIS_FieldType.gisFieldTypeNumber,
                     5, 0, true, 0 );
                }

            }
            catch ( System.Exception ) {
            }

            // Maps the header's units id either to a named unit type or to a linear unit with a
            // fixed factor. Ids not listed leave the layer units unchanged.
            switch ( mapFile.UnitsId ) {
                case 0: {
                    this.Units.SetUp( TGIS_UnitsType.gisUnitsTypeLinear,
                     1609.344 );
                    break;
                }
                case 1: {
                    this.Units.Units = TGIS_UnitsType.gisUnitsTypeKilometer;
                    break;
                }
                case 2: {
                    this.Units.SetUp( TGIS_UnitsType.gisUnitsTypeLinear,
                     0.0254 );
                    break;
                }
                case 3: {
                    this.Units.Units = TGIS_UnitsType.gisUnitsTypeFoot;
                    break;
                }
                case 4: {
                    this.Units.Units = TGIS_UnitsType.gisUnitsTypeYardIndian;
                    break;
                }
                case 5: {
                    this.Units.SetUp( TGIS_UnitsType.gisUnitsTypeLinear,
                     0.001 );
                    break;
                }
                case 6: {
                    this.Units.SetUp( TGIS_UnitsType.gisUnitsTypeLinear,
                     0.01 );
                    break;
                }
                case 7: {
                    this.Units.Units = TGIS_UnitsType.gisUnitsTypeMeter;
                    break;
                }
                case 8: {
                    this.Units.Units = TGIS_UnitsType.gisUnitsTypeFootUS;
                    break;
                }
                case 9: {
                    this.Units.Units = TGIS_UnitsType.gisUnitsTypeMileNautical;
                    break;
                }
                case 10: {
                    this.Units.SetUp( TGIS_UnitsType.gisUnitsTypeLinear,
                     1.763888888888889e-05 );
                    break;
                }
                case 11: {
                    this.Units.SetUp( TGIS_UnitsType.gisUnitsTypeLinear,
                     0.00035145980351459805 );
                    break;
                }
                case 12: {
                    this.Units.SetUp( TGIS_UnitsType.gisUnitsTypeLinear,
                     0.004217517642175176 );
                    break;
                }
                case 13: {
                    this.Units.Units = TGIS_UnitsType.gisUnitsTypeDegreeDecimal;
                    break;
                }
                case 30: {
                    this.Units.SetUp( TGIS_UnitsType.gisUnitsTypeLinear,
                     0.20116684023368048 );
                    break;
                }
                case 31: {
                    this.Units.SetUp( TGIS_UnitsType.gisUnitsTypeLinear,
                     2.0116684023368046 );
                    break;
                }
                case 32: {
                    this.Units.SetUp( TGIS_UnitsType.gisUnitsTypeLinear,
                     5.02921005842012 );
                    break;
                }
            }

            // FAge is set only when the file at Path exists.
            string layerPath = Path;
            if ( System.IO.File.Exists( layerPath ) ) {
                FAge = (System.DateTime)LorlaRel.NDK.Units.GisDefs.GisFileAge( Path );
            }

            FFileInfo = TextHelpers.DecodeBase64Unicode("TQBhAHAASQBuAGYAbwAgAE4AYQB0AGkAdgBlACAARgBvAHIAbQBhAHQAIAAoAFQAQQBCAC8ATQBBAFAAKQA=");
        }

       /// <summary>
       /// Frees the readers, the attribute source and the four reusable shapes in turn, and then
       /// the base. The Disposed_ flag makes a second call do nothing.
       /// </summary>
       public override void Dispose(
        ) {
            if ( ! Disposed_ ) {
                // Each member goes through a local object because FreeObject takes a ref object;
                // the field is then reassigned from what FreeObject leaves in it.
                object freed = mapFile;
                LorlaRel.NDK.Units.GisDefs.FreeObject( ref freed );
                mapFile = freed as TGIS_FileTAB_MAP;
                freed = idFile;
                LorlaRel.NDK.Units.GisDefs.FreeObject( ref freed );
                idFile = freed as TGIS_FileTAB_ID;
                freed = dbfFile;
                LorlaRel.NDK.Units.GisDefs.FreeObject( ref freed );
                dbfFile = freed as TGIS_FileDBF;
                freed = dbAdo;
                LorlaRel.NDK.Units.GisDefs.FreeObject( ref freed );
                dbAdo = freed as TGIS_DbAdo;
                freed = pointShape;
                LorlaRel.NDK.Units.GisDefs.FreeObject( ref freed );
                pointShape = freed as TGIS_ShapePoint;
                freed = multiPointShape;
                LorlaRel.NDK.Units.GisDefs.FreeObject( ref freed );
                multiPointShape = freed as TGIS_ShapeMultiPoint;
                freed = arcShape;
                LorlaRel.NDK.Units.GisDefs.FreeObject( ref freed );
                arcShape = freed as TGIS_ShapeArc;
                freed = polygonShape;
                LorlaRel.NDK.Units.GisDefs.FreeObject( ref freed );
                polygonShape = freed as TGIS_ShapePolygon;
                base.Dispose();
                Disposed_ = true ;
            }
        }

       /// <summary>
       /// Starts an iteration. The base records the extent, query, shape filter and deleted-shape
       /// rule. Then the uid counter goes back to 1, the reader buffers are flushed, the geometry
       /// header is reread, and for ADO a query over the whole table is opened. MoveNext then loads
       /// the first matching shape.
       /// </summary>
       public override void MoveFirst(
          [System.Runtime.InteropServices.In] TGIS_Extent _extent ,
          [System.Runtime.InteropServices.In] string _query ,
          [System.Runtime.InteropServices.In] TGIS_Shape _shape ,
          [System.Runtime.InteropServices.In] string _de9i ,
          [System.Runtime.InteropServices.In] bool _skipDeleted
           ) {
            base.moveFirstInternal( _extent, _query, _shape, _de9i, _skipDeleted
             );
            currentUid = 1;
            atFirstRecord = true;
            if ( mapFile != null ) {
                mapFile.FlushBuffer(
                   );
                mapFile.ReadHeader(
                   );
            }

            if ( idFile != null ) {
                idFile.FlushBuffer(
                   );
            }

            if ( dbfFile != null ) {
                dbfFile.FlushBuffer(
                   );
            }

            if ( dbAdo != null ) {
                dbAdo.sqlQueryOpen( Elrevia.Vcl.Units.SysUtils.Format( TextHelpers.DecodeBase64Unicode("UwBFAEwARQBDAFQAIAAqACAARgBSAE8ATQAgACUAcwA=")
                 , new System.Object[] { (System.Object)(tableName)} ) );
            }

            MoveNext(
               );
        }

       /// <summary>
       /// Advances to the next uid whose shape exists and is in scope. Each pass reads the index
       /// entry for currentUid; a positive offset seeks the geometry and loads the shape. Uids
       /// without a shape are skipped up to idFile.RecordsCount. Past that, the base layer's shape
       /// for the uid is used, and when there is none the loop ends with currentShape null, which
       /// is Eof. On success currentUid already points past the returned shape.
       /// </summary>
       public override void MoveNext(
        ) {
            while ( true ) {
                TGIS_RecordTAB_ID idRecord = idFile.ReadRecord( currentUid );
                if ( idRecord.Offset > 0 ) {
                    mapFile.Position = idRecord.Offset;
                    // The ADO cursor moves one row for each index entry with a positive offset,
                    // except the first after MoveFirst. This keeps the row in step with uids in
                    // index order.
                    if ( dbAdo != null && ! dbAdo.sqlQueryEof() && ! atFirstRecord
                         ) {
                        dbAdo.sqlQueryMoveNext(
                           );
                    }

                    atFirstRecord = false ;
                    LoadCurrentShape(
                       );
                }
                else {
                    currentShape = null;
                }

                if ( currentShape == null ) {
                    if ( currentUid < idFile.RecordsCount ) {
                        currentUid++;
                        continue;
                    }

                    currentShape = base.GetShape( currentUid );
                    if ( currentShape == null ) {
                        break;
                    }

                }

                currentUid++;
                // A found shape is returned unless deleted shapes are to be skipped and it is
                // deleted, or it fails the scope test; otherwise the loop continues with the next
                // uid.
                if ( ( ! currScope.SkipDeleted || ! currentShape.IsDeleted
                     ) && isInScope( currentShape ) ) {
                    break;
                }

            }

        }


       /// <summary>
       /// Iteration is over once MoveNext has left no current shape.
       /// </summary>
       public override bool Eof() {
            bool result = currentShape == null;
            return result ;
        }


       /// <summary>
       /// Falls back to the base layer's shape when no record is loaded.
       /// </summary>
       public override TGIS_Shape Shape(
        ) {
            TGIS_Shape result;
            if ( currentShape != null ) {
                result = currentShape ;
            }
            else {
                result = base.Shape() ;
            }

            return result;
        }


       /// <summary>
       /// Returns the shape for _uid, or null for a uid of 0 or less or one without geometry. The
       /// base layer is asked first, then the current shape is reused if its uid matches. Otherwise
       /// the index entry is read and the record loaded, which replaces currentShape and moves
       /// mapFile. A shape returned this way is a reused instance whose contents change on the next
       /// load.
       /// </summary>
       public override TGIS_Shape GetShape(
          [System.Runtime.InteropServices.In] int _uid
           ) {
            TGIS_Shape result = null;
            if ( _uid > 0 ) {
                result = base.GetShape( _uid );
                if ( result == null ) {
                    if ( currentShape != null && _uid == currentShape.Uid ) {
                        result = currentShape;
                    }
                    else {
                        TGIS_RecordTAB_ID idRecord = idFile.ReadRecord( _uid );
                        if ( idRecord.Offset > 0 ) {
                            mapFile.Position = idRecord.Offset;
                            LoadCurrentShape(
                               );
                            result = currentShape;
                        }
                        else {
                            result = null;
                        }

                    }

                }

            }

            return result ;
        }


       /// <summary>
       /// Returns the highest uid, computing it once by iterating every shape with the whole-world
       /// extent, no query and deleted shapes included, then caching it in lastUid. An empty layer
       /// gives 0. Scope is saved and restored, but the scan leaves the layer's iteration at its
       /// end.
       /// </summary>
       public override int GetLastUid(
        ) {
            TGIS_Shape shape;
            int result;
            string oldScope = Scope;
            try {
                if ( lastUid < 0 ) {
                    shape = null;
                    MoveFirst( LorlaRel.NDK.Units.GisDefs.GisWholeWorld(
                       ), "", (TGIS_Shape)(null), "", false );
                    while ( ! Eof() ) {
                        shape = Shape();
                        MoveNext();
                    }

                    if ( shape != null ) {
                        lastUid = shape.Uid;
                    }
                    else {
                        lastUid = 0;
                    }

                }

                result = lastUid ;
            }
            finally {
                Scope = oldScope;
            }

            return result;
        }


       /// <summary>
       /// Makes sure lastUid is computed, then increments the cached value, so consecutive calls
       /// return consecutive uids. For example, with a last uid of 7 the calls return 8, then 9.
       /// </summary>
       public override int GetNewUid() {
            GetLastUid();
            lastUid++;
            int result = lastUid;
            return result ;
        }

        /// <summary>
        ///   Path to the TAB file.
        /// </summary>
		[System.ComponentModel.Browsable( false )]
        public string PathTAB {
            get {
                string result = GetTabPath();
                return result;
            }
        }


        /// <summary>
        ///   Path to the DAT file.
        /// </summary>
		[System.ComponentModel.Browsable( false )]
        public string PathDAT {
            get {
                string result = GetDatPath();
                return result;
            }
        }


        /// <summary>
        ///   Path to the DBF file.
        /// </summary>
		[System.ComponentModel.Browsable( false )]
        public string PathDBF {
            get {
                string result = GetDbfPath();
                return result;
            }
        }


        /// <summary>
        ///   Path to the MAP file.
        /// </summary>
		[System.ComponentModel.Browsable( false )]
        public string PathMAP {
            get {
                string result = GetMapPath();
                return result;
            }
        }


        /// <summary>
        ///   Path to the ID file.
        /// </summary>
		[System.ComponentModel.Browsable( false )]
        public string PathID {
            get {
                string result = GetIdPath();
                return result;
            }
        }

       /// <summary>
       /// Converts a pen entry to a line width. When nPointWidth is positive, nPixelWidth is scaled
       /// by /10 × 72 / 1440 and rounded, with 1 as the minimum; for example, 200 gives 1 and 400
       /// gives 2. Otherwise the width is the negated nPixelWidth.
       /// </summary>
       private static int PenWidth(
          [System.Runtime.InteropServices.In] TGIS_TABPenDef _pen
           ) {
            int result;
            if ( _pen.nPointWidth > 0 ) {
                result = (int)System.Math.Max( 1L, (long)System.Math.Round(
                 ( _pen.nPixelWidth ) / 10d * 72d / 1440d ) );
            }
            else {
                result = (int)( -_pen.nPixelWidth );
            }

            return result ;
        }


       /// <summary>
       /// Maps justification bits to a label position. Bit 1 wins over bit 2, so a value of 3 gives
       /// middle center; with neither bit set the position is middle left.
       /// </summary>
       private static TGIS_LabelPositions LabelPosition(
          [System.Runtime.InteropServices.In] int _justification
           ) {
            TGIS_LabelPositions result;
            if ( ( ( _justification & 1
                 ) != 0 ) ) {
                result = TGIS_LabelPositions.gisLabelPositionMiddleCenter;
            }
            else if ( ( ( _justification & 2
                 ) != 0 ) ) {
                result = TGIS_LabelPositions.gisLabelPositionMiddleRight;
            }
            else {
                result = TGIS_LabelPositions.gisLabelPositionMiddleLeft;
            }

            return result ;
        }

       /// <summary>
       /// Class info used to create TGIS_LayerTAB instances; it records the layer type and its
       /// parent class info.
       /// </summary>
       [System.CLSCompliant(false)]
       [System.Runtime.InteropServices.ComVisible(false)]
       public class LayerTabFactory : TGIS_LayerVector.LayerVectorClassInfo {
          public static TGIS_LayerTAB.LayerTabFactory Instance;
	  public LayerTabFactory (
		) : base()
	  {
	  FInstanceTypeHandle = typeof( TGIS_LayerTAB ).TypeHandle;
			FClassParent = TGIS_LayerVector.LayerVectorClassInfo.egs;
	  }

          /// <summary>
          /// The single shared Instance is created when the class is first used.
          /// </summary>
          static LayerTabFactory() {
             Instance = new TGIS_LayerTAB.LayerTabFactory(  );
          }

         /// <summary>
         /// Returns a new, not yet opened TGIS_LayerTAB.
         /// </summary>
         public override System.Object akz(
          ) {
            System.Object result = new TGIS_LayerTAB();
            return result ;
         }

       }

        #region internal PartInfo
           /// <summary>
           /// One entry of partTable. PointCount is the number of points in a part, and Position is
           /// its byte offset from the end of the part-header table, already scaled to the
           /// coordinate width.
           /// </summary>
           [System.Runtime.InteropServices.StructLayout(System.Runtime.InteropServices.LayoutKind.Auto)] internal struct PartInfo {
              #region fields
               public int PointCount ;
               public int Position ;
              #endregion
           }
         #endregion
    }
}
