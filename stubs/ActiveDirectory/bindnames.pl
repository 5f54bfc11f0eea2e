#!/usr/bin/perl
# Part of the Active Directory stand-in (ad-standin.sh): AD takes a simple bind by logon name
# (DOMAIN\user, user@domain, or the bare account name) as well as by DN; slapd takes DNs only. This
# relay listens where clients reach the directory, passes every LDAP message through to slapd
# unchanged, and only in a simple bind request replaces a logon name it knows with that account's DN
# (a name it does not know with a DN of no account, so that the bind fails as a wrong logon does).
# The names come from a file of "name<TAB>DN" lines that the start script writes from the directory.
#   bindnames.pl <listen host:port> <slapd host:port> <names file>
use strict;
use warnings;
use IO::Socket::INET;
use IO::Select;

my ($listen, $target, $namesfile) = @ARGV;
die "usage: $0 listen target names\n" unless $namesfile;

my %dn;
open(my $fh, '<', $namesfile) or die "$namesfile: $!\n";
while (my $line = <$fh>) {
    chomp $line;
    my ($name, $d) = split /\t/, $line, 2;
    $dn{lc $name} = $d if defined $d;
}
close $fh;

$SIG{CHLD} = 'IGNORE';
my $server = IO::Socket::INET->new(LocalAddr => $listen, Listen => 64, ReuseAddr => 1, Proto => 'tcp')
    or die "listen $listen: $!\n";

while (1) {
    my $client = $server->accept or next;
    my $pid = fork();
    if (!defined $pid) { close $client; next; }
    if ($pid == 0) {
        close $server;
        relay($client);
        exit 0;
    }
    close $client;
}

# BER length at $$buf[$pos]: returns (length, bytes used) or () when incomplete.
sub ber_len {
    my ($buf, $pos) = @_;
    return () if $pos >= length $$buf;
    my $b = ord substr($$buf, $pos, 1);
    return ($b, 1) if $b < 0x80;
    my $n = $b & 0x7f;
    return () if $pos + 1 + $n > length $$buf;
    my $len = 0;
    $len = $len * 256 + ord(substr($$buf, $pos + 1 + $_, 1)) for 0 .. $n - 1;
    return ($len, 1 + $n);
}

sub ber_enc_len {
    my ($len) = @_;
    return chr($len) if $len < 0x80;
    my $s = '';
    while ($len > 0) { $s = chr($len & 0xff) . $s; $len >>= 8; }
    return chr(0x80 | length $s) . $s;
}

# One LDAPMessage; a simple bind request by a known logon name gets that name's DN.
sub rewrite {
    my ($msg) = @_;
    my ($len, $used) = ber_len(\$msg, 1);
    my $p = 1 + $used;                                   # messageID
    return $msg unless ord(substr($msg, $p, 1)) == 0x02;
    my ($idlen, $idused) = ber_len(\$msg, $p + 1);
    my $id = substr($msg, $p, 1 + $idused + $idlen);
    $p += 1 + $idused + $idlen;
    return $msg unless ord(substr($msg, $p, 1)) == 0x60;   # BindRequest
    my ($oplen, $opused) = ber_len(\$msg, $p + 1);
    my $q = $p + 1 + $opused;
    my $rest = substr($msg, $p + 1 + $opused + $oplen);    # controls after the operation
    my ($vlen, $vused) = ber_len(\$msg, $q + 1);
    my $version = substr($msg, $q, 1 + $vused + $vlen);
    $q += 1 + $vused + $vlen;
    return $msg unless ord(substr($msg, $q, 1)) == 0x04;
    my ($nlen, $nused) = ber_len(\$msg, $q + 1);
    my $name = substr($msg, $q + 1 + $nused, $nlen);
    my $auth = substr($msg, $q + 1 + $nused + $nlen, $p + 1 + $opused + $oplen - ($q + 1 + $nused + $nlen));
    return $msg if $name eq '' || $name =~ /=/;
    my $d = $dn{lc $name};
    $d = 'cn=unknown logon name' unless defined $d;
    my $op = $version . "\x04" . ber_enc_len(length $d) . $d . $auth;
    my $body = $id . "\x60" . ber_enc_len(length $op) . $op . $rest;
    return "\x30" . ber_enc_len(length $body) . $body;
}

sub is_unbind {
    my ($msg) = @_;
    my ($len, $used) = ber_len(\$msg, 1);
    my $p = 1 + $used;
    return 0 unless ord(substr($msg, $p, 1)) == 0x02;
    my ($idlen, $idused) = ber_len(\$msg, $p + 1);
    $p += 1 + $idused + $idlen;
    return ord(substr($msg, $p, 1)) == 0x42;
}

sub relay {
    my ($client) = @_;
    my $upstream = IO::Socket::INET->new(PeerAddr => $target, Proto => 'tcp') or return;
    my $sel = IO::Select->new($client, $upstream);
    my $inbuf = '';
    while (1) {
        for my $s ($sel->can_read) {
            my $data;
            my $n = sysread($s, $data, 65536);
            return if !$n;
            if ($s == $upstream) {
                syswrite($client, $data);
                next;
            }
            $inbuf .= $data;
            while (length $inbuf >= 2) {
                my ($len, $used) = ber_len(\$inbuf, 1);
                last unless defined $len;
                my $total = 1 + $used + $len;
                last if length $inbuf < $total;
                my $msg = substr($inbuf, 0, $total, '');
                syswrite($upstream, rewrite($msg));
                # An unbind ends the connection at once, as slapd ends it.
                return if is_unbind($msg);
            }
        }
    }
}
