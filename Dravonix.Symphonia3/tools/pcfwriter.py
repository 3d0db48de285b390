#!/usr/bin/env python3
"""Writes a message definition (.pcf, the binary layout that 165's MessageWarehouseDefn.Load reads, version 784)
from its plain text form (.def). Usage: pcfwriter.py <definition.def> <output.pcf>

The text form, one statement a line ('#' starts a comment):
  set <name>                                  the message set
  separator <slot> <value> <replacement> <initiator|separator|terminator> [<field path> <position>]
                                              a separator (slots as SeparatorType: 0 segment, 1 repeat, 5 to 9
                                              field separators; \\r is a carriage return; '-' no replacement),
                                              its value read from the character at that position of that field
                                              when they are given
  typefield <Segment.Field.Component>         a message type field (messages are told by their tags' parts)
  composite <name> <field>...                 a composite and its fields
  segment <name>[=<tag>] <field>...           a segment (the tag defaults to the name) and its fields
  message <name> <tags> <item>...             a message, its tags (parts joined by ^; <WILD> matches any) and
                                              items
A field is <name>[:<composite>][*][!][=<default>]: '*' repeats it, '!' requires it. A composite has its fields one
separator level below where it is used (5, a segment's fields; 6, a field's components; 7, a component's parts).
An item is a segment name, or a group <name>{ <item>... }; '!' after either makes it required, '*' repeats it.
"""
import struct
import sys

VERSION = 784


class Writer:
    def __init__(self):
        self.out = bytearray()

    def i32(self, v):
        self.out += struct.pack('>i', v)

    def b(self, v):
        self.out.append(1 if v else 0)

    def s(self, v):
        data = v.encode('latin-1')
        self.out += struct.pack('>H', len(data)) + data


def unescape(text):
    return text.replace('\\r', '\r')


def field_spec(token):
    token, _, default = token.partition('=')
    required = token.endswith('!')
    repeat = token.rstrip('!').endswith('*')
    token = token.rstrip('!*')
    name, _, composite = token.partition(':')
    return name, composite or None, repeat, required, default


def parse_items(tokens, pos, end):
    items = []
    while pos < len(tokens) and tokens[pos] not in end:
        token = tokens[pos]
        pos += 1
        if token.endswith('{'):
            children, pos = parse_items(tokens, pos, ('}', '}!', '}*', '}!*'))
            close = tokens[pos]
            pos += 1
            items.append(('group', token[:-1], '!' in close, '*' in close, children))
        else:
            name = token.rstrip('!*')
            items.append(('segment', name, '!' in token, '*' in token, None))
    return items, pos


def main(source, target):
    separators = {}
    typefields = []
    composites = {}
    segments = []
    messages = []
    set_name = 'HL7'
    for raw in open(source, encoding='utf-8'):
        line = raw.split('#', 1)[0].strip()
        if not line:
            continue
        words = line.split()
        kind = words[0]
        if kind == 'set':
            set_name = words[1]
        elif kind == 'separator':
            separators[int(words[1])] = (unescape(words[2]), words[3] if words[3] != '-' else '',
                                         ['initiator', 'separator', 'terminator'].index(words[4]),
                                         words[5] if len(words) > 5 else None, int(words[6]) if len(words) > 6 else 0)
        elif kind == 'typefield':
            typefields.append(words[1])
        elif kind == 'composite':
            composites[words[1]] = [field_spec(t) for t in words[2:]]
        elif kind == 'segment':
            name, _, tag = words[1].partition('=')
            segments.append((name, tag or name, [field_spec(t) for t in words[2:]]))
        elif kind == 'message':
            items, _ = parse_items(words[3:], 0, ())
            messages.append((words[1], words[2], items))
        else:
            raise SystemExit('unknown statement: ' + line)

    # Each composite gets one definition for each separator level it is used at.
    composite_ids = {}
    order = []

    def composite_id(name, level):
        key = (name, level)
        if key not in composite_ids:
            composite_ids[key] = len(composite_ids) + 1
            for _, inner, _, _, _ in composites[name]:
                if inner:
                    composite_id(inner, level + 1)
            order.append(key)
        return composite_ids[key]

    for _, _, fields in segments:
        for _, inner, _, _, _ in fields:
            if inner:
                composite_id(inner, 6)

    w = Writer()

    def write_field(name, inner, repeat, required, default, level):
        w.s(name)
        w.b(required)
        w.i32(0)             # min length
        w.i32(0)             # max length (none)
        w.i32(0)             # min repeats
        w.i32(0 if repeat else 1)
        w.s(default)
        w.b(False)           # hidden
        if inner:
            w.i32(1)         # composite
            w.i32(composite_id(inner, level + 1))
        else:
            w.i32(0)         # basic
            w.i32(4)         # string
            w.i32(0)         # alignment
            w.s('')          # format
            w.s('')          # validation table

    w.i32(VERSION)
    w.i32(1)
    w.s(set_name)
    w.b(False)               # fixed width
    w.b(False)
    w.b(True)                # trim segments
    w.b(False)               # parent separators
    w.i32(1)                 # id
    w.i32(22)
    for slot in range(22):
        value, replacement, usage, path, position = separators.get(slot, ('', '', 1, None, 0))
        w.i32(1 if path else 0)  # variable or fixed
        w.s(value)
        w.s(replacement)
        if path:
            w.s(path)
            w.i32(position)
        w.i32(usage)
    w.i32(len(typefields))
    for path in typefields:
        w.s(path)
    w.i32(1)                 # header segments
    w.i32(0)                 # validation tables
    w.i32(len(order))
    for name, level in order:
        w.s(name)
        w.s('')
        w.i32(level)
        w.b(False)
        w.i32(composite_ids[(name, level)])
        w.i32(len(composites[name]))
        for field in composites[name]:
            write_field(*field, level)
    segment_ids = {}
    w.i32(len(segments))
    for index, (name, tag, fields) in enumerate(segments, 1):
        segment_ids[name] = index
        w.s(name)
        w.s(tag)
        w.s('')
        w.i32(5)             # fields start with the first field separator
        w.b(False)
        w.i32(index)
        w.i32(len(fields))
        for field in fields:
            write_field(*field, 5)
        w.i32(0)             # matches

    def write_items(items):
        w.i32(len(items))
        for kind, name, required, repeat, children in items:
            w.b(required)
            w.i32(1 if required else 0)
            w.i32(0 if repeat else 1)
            w.s(name)
            w.b(False)
            if kind == 'segment':
                w.i32(0)
                w.i32(segment_ids[name])
            else:
                w.i32(1)
                w.s(name)
                w.b(False)   # choice
                write_items(children)

    w.i32(len(messages))
    for name, tags, items in messages:
        w.s(name)
        w.s(tags)
        write_items(items)
        w.i32(0)             # matches
    open(target, 'wb').write(w.out)


if __name__ == '__main__':
    main(sys.argv[1], sys.argv[2])
