#!/usr/bin/env python3
# Stand-in for EEP's block import (EEP is a host program and is not rebuilt): puts the tracks of the
# step-3 blocks (*.bl11 in <ResBase>/Blocks/Track_objects_control/TELLAVEL) into track system 5 of an
# EEP layout and saves the layout, as a user does in EEP between ZALLAVIA's steps 3 and 4.
# Use: python3 stubs/EEP/bloecke_einfuegen.py LAYOUT.anl3 BLOCK.bl11 [BLOCK.bl11 ...]
# A block file: "BLK;", frame width, frame height, object count, track count (int32 each), then per track
# 148 bytes: style, overhead line, 4 GUID parts (int32), curvature, torsion, twist, length (float),
# class id (int32), Pos/Dir/Nor/Bin (3 floats each), then 14 int32: signature, track id and, for the
# start, end, branch and crossing ends, the linked signature, linked id and follow flag.
import struct, sys
import xml.etree.ElementTree as ET

layout, blocks = sys.argv[1], sys.argv[2:]
tree = ET.parse(layout)
root = tree.getroot()
ids = [int(g.get("GleisID")) for g in root.iter("Gleis")] + [0]
keys = [int(g.get("Key_Id", "0")) for g in root.iter("Gleis")] + [0]
gid, key = max(ids), max(keys)
systems = root.findall("Gleissystem")
system = next((s for s in systems if s.get("GleissystemID") == "5"), None)
if system is None:
    system = ET.Element("Gleissystem", GleissystemID="5")
    last = systems[-1]
    root.insert(list(root).index(last) + (last.get("GleissystemID") != "6"), system)
for name in blocks:
    data = open(name, "rb").read()
    count = struct.unpack_from("<i", data, 16)[0]
    for i in range(count):
        v = struct.unpack_from("<6i4fi12f14i", data, 20 + 148 * i)
        gid, key = gid + 1, key + 1
        gleis = ET.SubElement(system, "Gleis", GleisID=str(gid), Key_Id=str(key), stil=str(v[0]))
        dreibein = ET.SubElement(gleis, "Dreibein")
        for n, art in enumerate(("Pos", "Dir", "Nor", "Bin")):
            x, y, z = ("%f" % f for f in v[11 + 3 * n:14 + 3 * n])
            ET.SubElement(dreibein, "Vektor", x=x, y=y, z=z).text = art
        ET.SubElement(gleis, "Charakteristik", Kruemmung="%f" % v[6], Torsion="%f" % v[7],
                      Fuehrungsverdrehung="%f" % v[8], Laenge="%f" % v[9])
        if v[32] != 0:  # a track with a branch is a switch, which EEP gives a contact target
            ET.SubElement(gleis, "KontaktZiel").text = "0"
for element in root:  # EEP writes an empty track system or fleet with its end tag
    if len(element) == 0 and element.tag in ("Gleissystem", "Fuhrpark"):
        element.text = element.text or "\n"
tree.write(layout, encoding="UTF-8", xml_declaration=True)
